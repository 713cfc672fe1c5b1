Imports Act.Framework
Imports System.Xml.Serialization

Public Class QueryField

    Public Property QueryTable As QueryTable
    Public Property Field As Field

    Private _FieldAlias As String
    ''' <summary>
    ''' An alias that is Nothing or empty counts as unset, because VB's &lt;&gt; treats Nothing as
    ''' "". In that case the getter falls back to the field's FunctionColumn, then to "".
    ''' </summary>
    Public Property FieldAlias As String
        Get
            If _FieldAlias <> "" Then
                Return _FieldAlias
            ElseIf Not Me.Field Is Nothing Then
                Return Me.Field.FunctionColumn
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            _FieldAlias = value
        End Set
    End Property

End Class
