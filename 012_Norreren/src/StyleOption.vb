' Holds one serializable display style, pairing a CSS selector name with its colors and font.
' GetStyleDefinition renders these values as a CSS rule block, and ToString shows the Description.
Imports System.Drawing.Design

<Serializable()>
Public Class StyleOption
  Public CSSName As String
  Public Description As String
  Public BackColor As Color
  Public TextColor As Color
  ''' <summary>
  ''' Starts from the system default font, so a rule can be rendered even when no font has been
  ''' chosen.
  ''' </summary>
  Public [Font] As Font = SystemFonts.DefaultFont


  Public Function GetStyleDefinition() As String
    Dim sb As New System.Text.StringBuilder

    sb.AppendLine(CSSName)
    sb.AppendLine("{")
    sb.AppendLine("color:" & ColorTranslator.ToHtml(TextColor) & ";")
    sb.AppendLine("background-color:" & ColorTranslator.ToHtml(BackColor) & ";")
    sb.AppendLine("font-family: " & [Font].FontFamily.Name & ";")
    ' Invariant culture keeps the decimal point, so a size of 8.25 is written as "8.25pt" and not
    ' "8,25pt".
    sb.AppendLine("font-size: " & [Font].Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & "pt;")
    If [Font].Bold Then sb.AppendLine("font-weight: bold;")
    If [Font].Italic Then sb.AppendLine("font-style: italic;")
    If [Font].Underline Then sb.AppendLine("text-decoration: underline;")
    sb.AppendLine("}")
    Return sb.ToString()

  End Function

  Public Overrides Function ToString() As String
    Return Description
  End Function

End Class
