''' <summary>
''' Quaternion with vector part x, y, z and scalar part w, used for sphere-mapped rotation.
''' QuaternioneNow turns two screen points into a rotation, Prodotto composes rotations, and
''' ConversioneMatrice produces the matching 4×4 homogeneous rotation matrix.
''' </summary>
<Serializable()> _
Public Class Quaternione
    Public x, y, z, w As Double

    Public Sub New(x As Double, y As Double, z As Double, w As Double)
        Me.x = x
        Me.y = y
        Me.z = z
        Me.w = w
    End Sub

    ''' <summary>
    ''' The identity rotation.
    ''' </summary>
    Public Sub New()
        Me.x = 0
        Me.y = 0
        Me.z = 0
        Me.w = 1
    End Sub

    ''' <summary>
    ''' Scales to unit length; a zero quaternion gives NaN components.
    ''' </summary>
    Public Sub Renormalize()
        Dim sum As Double
        sum = 1 / Math.Sqrt(x * x + y * y + z * z + w * w)
        x *= sum
        y *= sum
        z *= sum
        w *= sum
    End Sub

    ''' <summary>
    ''' For a unit quaternion this is the inverse rotation.
    ''' </summary>
    Public Function Conjugate() As Quaternione
        Return New Quaternione(-x, -y, -z, w)
    End Function

    ''' <summary>
    ''' Hamilton product Quat1·Quat2, which is not commutative; as a rotation, Quat2 is applied
    ''' first.
    ''' </summary>
    Public Shared Function Prodotto(Quat1 As Quaternione, Quat2 As Quaternione) As Quaternione
        Return New Quaternione(Quat1.w * Quat2.x + Quat1.x * Quat2.w + Quat1.y * Quat2.z - Quat1.z * Quat2.y, _
                               Quat1.w * Quat2.y + Quat1.y * Quat2.w + Quat1.z * Quat2.x - Quat1.x * Quat2.z, _
                               Quat1.w * Quat2.z + Quat1.z * Quat2.w + Quat1.x * Quat2.y - Quat1.y * Quat2.x, _
                               Quat1.w * Quat2.w - Quat1.x * Quat2.x - Quat1.y * Quat2.y - Quat1.z * Quat2.z)
    End Function

    ''' <summary>
    ''' S = 2/|q|² keeps the matrix a pure rotation even for non-unit quaternions. A zero quaternion
    ''' makes S infinite, so S becomes 0 and the identity is returned. For example, (0,0,√½,√½)
    ''' turns 90° about z, mapping x onto y.
    ''' </summary>
    Public Function ConversioneMatrice() As Matrice
        Dim Denominatore As Double = x * x + y * y + z * z + w * w
        Dim Temp As Double = 2.0 / Denominatore
        Dim S As Double
        Dim XS, YS, ZS, Wx, Wy, Wz As Double
        Dim Xx, Xy, Xz As Double
        Dim Yy, Yz, Zz As Double

        If Not Double.IsNaN(Temp) AndAlso Not Double.IsInfinity(Temp) Then
            S = Temp
        Else
            S = 0
        End If

        XS = x * S
        YS = y * S
        ZS = z * S
        Wx = w * XS
        Wy = w * YS
        Wz = w * ZS

        Xx = x * XS
        Xy = x * YS
        Xz = x * ZS

        Yy = y * YS
        Yz = y * ZS
        Zz = z * ZS

        Dim M(3, 3) As Double
        M(0, 0) = 1.0 - (Yy + Zz)
        M(0, 1) = Xy - Wz
        M(0, 2) = Xz + Wy
        M(0, 3) = 0.0

        M(1, 0) = Xy + Wz
        M(1, 1) = 1.0 - (Xx + Zz)
        M(1, 2) = Yz - Wx
        M(1, 3) = 0.0

        M(2, 0) = Xz - Wy
        M(2, 1) = Yz + Wx
        M(2, 2) = 1.0 - (Xx + Yy)
        M(2, 3) = 0.0

        M(3, 0) = 0.0
        M(3, 1) = 0.0
        M(3, 2) = 0.0
        M(3, 3) = 1.0

        Return New Matrice(M)
    End Function

    ''' <summary>
    ''' Maps a screen point onto a unit sphere centred at (300,300) with a 1000-pixel radius, so
    ''' (300,300) gives (0,0,1). Inside the circle z = √(1−d²). Outside it, x and y are pulled onto
    ''' the circle and z is set to 1 minus the squared distance.
    ''' </summary>
    Public Shared Function TreDDaDueD(cX As Double, cY As Double) As Double()
        Dim X, Y, Z, Denominatore As Double
        X = (cX - 300.0) / 1000.0
        Y = (cY - 300.0) / 1000.0
        Denominatore = X * X + Y * Y
        If Denominatore > 1 Then
            Dim UnNorm As Double = 1.0 / Math.Sqrt(Denominatore)
            X *= UnNorm
            Y *= UnNorm
            Z = 1.0 - Denominatore
        Else
            Z = Math.Sqrt(1 - Denominatore)
        End If
        Return New Double() {X, Y, Z}
    End Function

    ''' <summary>
    ''' The vector part is the cross product and w the dot product of the two sphere points. For
    ''' unit points this rotates by twice the angle between them, and equal points give (0,0,0,1).
    ''' </summary>
    Public Shared Function QuaternioneNow(NowX As Double, NowY As Double, DownX As Double, DownY As Double) As Quaternione
        Dim Punto1 As Double() = TreDDaDueD(DownX, DownY)
        Dim Punto2 As Double() = TreDDaDueD(NowX, NowY)
        Dim Rotation As New Quaternione(Punto1(1) * Punto2(2) - Punto1(2) * Punto2(1), _
                                        Punto1(2) * Punto2(0) - Punto1(0) * Punto2(2), _
                                        Punto1(0) * Punto2(1) - Punto1(1) * Punto2(0), _
                                        Punto1(0) * Punto2(0) + Punto1(1) * Punto2(1) + Punto1(2) * Punto2(2))
        Return Rotation
    End Function

End Class
