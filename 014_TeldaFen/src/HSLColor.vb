''' <summary>
''' A colour as hue (0-360), saturation and luminosity (0-1); converts to and from Color.
''' </summary>
Public Class HSLColor
    Public Property Hue As Double
    Public Property Saturation As Double

    Private _Luminosity As Double
    Public Property Luminosity As Double
        Get
            Return _Luminosity
        End Get
        Set(ByVal value As Double)
            _Luminosity = Math.Max(0.0, Math.Min(1.0, value))
        End Set
    End Property

    Public Sub New(ByVal c As Color)
        Hue = c.GetHue()
        Saturation = c.GetSaturation()
        Luminosity = c.GetBrightness()
    End Sub

    Public Function ToColor() As Color
        If Saturation = 0 Then
            Dim v As Integer = CInt(Math.Round(Luminosity * 255))
            Return Color.FromArgb(v, v, v)
        End If
        Dim q As Double = If(Luminosity < 0.5, Luminosity * (1 + Saturation), Luminosity + Saturation - Luminosity * Saturation)
        Dim p As Double = 2 * Luminosity - q
        Dim h As Double = Hue / 360.0
        Return Color.FromArgb(ToByte(p, q, h + 1 / 3.0), ToByte(p, q, h), ToByte(p, q, h - 1 / 3.0))
    End Function

    Private Shared Function ToByte(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Integer
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        Dim v As Double
        If t < 1 / 6.0 Then
            v = p + (q - p) * 6 * t
        ElseIf t < 0.5 Then
            v = q
        ElseIf t < 2 / 3.0 Then
            v = p + (q - p) * (2 / 3.0 - t) * 6
        Else
            v = p
        End If
        Return CInt(Math.Round(Math.Max(0, Math.Min(1, v)) * 255))
    End Function

    Public Shared Widening Operator CType(ByVal hsl As HSLColor) As Color
        Return hsl.ToColor()
    End Operator

    Public Shared Widening Operator CType(ByVal c As Color) As HSLColor
        Return New HSLColor(c)
    End Operator
End Class
