' Compares grid rows by their cells' original values, passing both to the compare method of the
' Field behind the stored descriptor.
Imports System.ComponentModel
Imports System.Collections
Imports Infragistics.Win.UltraWinGrid


Public Class PropertyComparer
    Implements IComparer

    Private _property As PropertyDescriptor
    Private _direction As ListSortDirection
    ''' <summary>
    ''' Milliseconds spent reading values, summed over every Compare call on this instance.
    ''' </summary>
    Private Time As Long = 0

    Public Sub New(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection)
        Me._property = [property]
        Me._direction = direction
    End Sub

    Public Function Compare(ByVal xWord As Object, ByVal yWord As Object) As Integer Implements IComparer.Compare

        Dim StartTime As Integer = Environment.TickCount
        ' Get property values
        Dim xValue As Object = xWord.OriginalValue
        ' Late-bound: both arguments must expose OriginalValue at run time, and the descriptor
        ' must be a Field or the cast below throws.
        Dim yValue As Object = yWord.OriginalValue

        Time += Environment.TickCount - StartTime

        ' Always use fields...
        Return DirectCast([_property], Field).MyField.Compare(Nothing, xValue, yValue)
    End Function

    Private Function GetPropertyValue(ByVal value As UltraGridCell, ByVal [property] As String) As Object
        Dim retValue As Object
        ' Get property value
        retValue = value.OriginalValue
        If retValue Is Nothing Then retValue = 0
        Return retValue
    End Function
End Class
