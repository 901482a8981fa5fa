' Stand-in for Managed DirectX's math (Microsoft.DirectX), which needs Windows' Direct3D: only the
' members that peldaVel calls. The math is real and handed on to System.Numerics, which uses the
' same row-vector layout (translation in M41 to M43).
Imports N = System.Numerics

Namespace Microsoft.DirectX

    Public Structure Vector2
        Public X, Y As Single
    End Structure

    Public Structure Vector3
        Public X, Y, Z As Single

        Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub

        Public Shared Function Cross(ByVal A As Vector3, ByVal B As Vector3) As Vector3
            Return Von(N.Vector3.Cross(Nach(A), Nach(B)))
        End Function

        Public Shared Function Subtract(ByVal A As Vector3, ByVal B As Vector3) As Vector3
            Return Von(Nach(A) - Nach(B))
        End Function

        Public Shared Function Normalize(ByVal A As Vector3) As Vector3
            Return Von(N.Vector3.Normalize(Nach(A)))
        End Function

        Friend Shared Function Nach(ByVal A As Vector3) As N.Vector3
            Return New N.Vector3(A.X, A.Y, A.Z)
        End Function

        Private Shared Function Von(ByVal A As N.Vector3) As Vector3
            Return New Vector3(A.X, A.Y, A.Z)
        End Function
    End Structure

    Public Structure Matrix
        Public M11, M12, M13, M14, M21, M22, M23, M24, M31, M32, M33, M34, M41, M42, M43, M44 As Single

        Public Shared ReadOnly Property Identity As Matrix
            Get
                Return Von(N.Matrix4x4.Identity)
            End Get
        End Property

        Public Shared Function RotationX(ByVal Winkel As Single) As Matrix
            Return Von(N.Matrix4x4.CreateRotationX(Winkel))
        End Function

        Public Shared Function RotationY(ByVal Winkel As Single) As Matrix
            Return Von(N.Matrix4x4.CreateRotationY(Winkel))
        End Function

        Public Shared Function RotationZ(ByVal Winkel As Single) As Matrix
            Return Von(N.Matrix4x4.CreateRotationZ(Winkel))
        End Function

        Public Shared Function Scaling(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As Matrix
            Return Von(N.Matrix4x4.CreateScale(X, Y, Z))
        End Function

        Public Shared Function Translation(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As Matrix
            Return Von(N.Matrix4x4.CreateTranslation(X, Y, Z))
        End Function

        Public Shared Function Multiply(ByVal A As Matrix, ByVal B As Matrix) As Matrix
            Return Von(Nach(A) * Nach(B))
        End Function

        ''' <summary>
        ''' Left-handed: the eye looks along +Z towards At. That is the right-handed view of the point
        ''' mirrored through the eye.
        ''' </summary>
        Public Shared Function LookAtLH(ByVal Eye As Vector3, ByVal At As Vector3, ByVal Up As Vector3) As Matrix
            Dim Auge As N.Vector3 = Vector3.Nach(Eye)
            Return Von(N.Matrix4x4.CreateLookAt(Auge, Auge + Auge - Vector3.Nach(At), Vector3.Nach(Up)))
        End Function

        ''' <summary>
        ''' Left-handed: depth grows along +Z, so the right-handed projection's third row is negated.
        ''' </summary>
        Public Shared Function PerspectiveFovLH(ByVal FovY As Single, ByVal Aspect As Single, ByVal ZNear As Single, ByVal ZFar As Single) As Matrix
            ' This stub passes the values to System.Numerics, which throws an
            ' ArgumentOutOfRangeException when FovY is not between 0 and pi, when ZNear or ZFar is
            ' 0 or less, or when ZNear is not below ZFar. Managed DirectX's PerspectiveFovLH does
            ' not check its values and computes the matrix from them anyway.
            Dim M As Matrix = Von(N.Matrix4x4.CreatePerspectiveFieldOfView(FovY, Aspect, ZNear, ZFar))
            M.M33 = -M.M33
            M.M34 = -M.M34
            Return M
        End Function

        Private Shared Function Nach(ByVal A As Matrix) As N.Matrix4x4
            Return New N.Matrix4x4(A.M11, A.M12, A.M13, A.M14, A.M21, A.M22, A.M23, A.M24, A.M31, A.M32, A.M33, A.M34, A.M41, A.M42, A.M43, A.M44)
        End Function

        Private Shared Function Von(ByVal A As N.Matrix4x4) As Matrix
            Return New Matrix With {.M11 = A.M11, .M12 = A.M12, .M13 = A.M13, .M14 = A.M14, .M21 = A.M21, .M22 = A.M22, .M23 = A.M23, .M24 = A.M24,
                                    .M31 = A.M31, .M32 = A.M32, .M33 = A.M33, .M34 = A.M34, .M41 = A.M41, .M42 = A.M42, .M43 = A.M43, .M44 = A.M44}
        End Function
    End Structure

End Namespace
