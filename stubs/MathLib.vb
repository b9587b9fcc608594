' Stand-in for the maker's MathLib, which can't be had: the zone integral of a candela grid and
' the plane vector that the mouse readout measures angles with.
Namespace MathLib

    Public Class cCandelaDistribute
        ''' <summary>
        ''' The lumens in the zone Theta1..Theta2, Phi1..Phi2 (radians): the integral of
        ''' I·sin(theta) dtheta dphi by the midpoint rule over nTheta × nPhi steps. Values(phi
        ''' index, theta index) is read between its grid points; theta outside the grid gives 0 and
        ''' phi is taken modulo 2π.
        ''' </summary>
        Public Shared Function IgrtRadIntensity(ByVal ThetaRad() As Double, ByVal PhiRad() As Double, ByVal Values(,) As Double, _
                ByVal Theta1 As Double, ByVal Theta2 As Double, ByVal Phi1 As Double, ByVal Phi2 As Double, _
                ByVal nTheta As Integer, ByVal nPhi As Integer) As Double
            Dim dTheta As Double = (Theta2 - Theta1) / nTheta
            Dim dPhi As Double = (Phi2 - Phi1) / nPhi
            Dim tSum As Double = 0
            For i As Integer = 0 To nTheta - 1
                Dim tTheta As Double = Theta1 + (i + 0.5) * dTheta
                For j As Integer = 0 To nPhi - 1
                    Dim tPhi As Double = Phi1 + (j + 0.5) * dPhi
                    tPhi -= 2 * Math.PI * Math.Floor(tPhi / (2 * Math.PI))
                    tSum += GetIntensity(ThetaRad, PhiRad, Values, tTheta, tPhi) * Math.Sin(tTheta)
                Next
            Next
            Return tSum * dTheta * dPhi
        End Function

        Private Shared Function GetIntensity(ByVal ThetaRad() As Double, ByVal PhiRad() As Double, ByVal Values(,) As Double, ByVal tTheta As Double, ByVal tPhi As Double) As Double
            Dim i, j As Integer
            Dim u, v As Double
            If Not Bracket(ThetaRad, tTheta, i, u) OrElse Not Bracket(PhiRad, tPhi, j, v) Then Return 0
            Return (1 - v) * ((1 - u) * Values(j, i) + u * Values(j, i + 1)) + v * ((1 - u) * Values(j + 1, i) + u * Values(j + 1, i + 1))
        End Function

        ''' <summary>
        ''' Finds the grid step that holds x: x lies at fraction t from Grid(i) to Grid(i + 1).
        ''' </summary>
        Private Shared Function Bracket(ByVal Grid() As Double, ByVal x As Double, ByRef i As Integer, ByRef t As Double) As Boolean
            If x < Grid(0) OrElse x > Grid(Grid.Length - 1) OrElse Grid.Length < 2 Then Return False
            i = 0
            Do While i < Grid.Length - 2 AndAlso x > Grid(i + 1)
                i += 1
            Loop
            t = (x - Grid(i)) / (Grid(i + 1) - Grid(i))
            Return True
        End Function
    End Class

    Public Structure struVector
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(ByVal tX As Double, ByVal tY As Double, ByVal tZ As Double)
            X = tX
            Y = tY
            Z = tZ
        End Sub

        ''' <summary>
        ''' The angle between this vector and the other, in degrees.
        ''' </summary>
        Public Function Angle_deg(ByVal tOther As struVector) As Double
            Dim tDot As Double = X * tOther.X + Y * tOther.Y + Z * tOther.Z
            Dim tLengths As Double = Math.Sqrt(X * X + Y * Y + Z * Z) * Math.Sqrt(tOther.X * tOther.X + tOther.Y * tOther.Y + tOther.Z * tOther.Z)
            Return Math.Acos(Math.Max(-1, Math.Min(1, tDot / tLengths))) / Util.fMath.D2R
        End Function
    End Structure

End Namespace
