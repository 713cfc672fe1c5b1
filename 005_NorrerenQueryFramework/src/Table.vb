Imports System.Xml.Serialization

''' <summary>
''' One Act! OLE DB reporting view (a row of ACT_TABLES) with the fields read for it. A saved query
''' keeps only the view's identity; its fields are taken again from the TableController on load.
''' </summary>
Public Class Table

    Public Property DisplayName As String
    Public Property Description As String
    Public Property ProviderViewName As String
    Public Property PrimaryKey As String

    Private _Fields As New List(Of Field)
    <XmlIgnore()>
    Public ReadOnly Property Fields As List(Of Field)
        Get
            Return _Fields
        End Get
    End Property

    ''' <summary>
    ''' The field with this display name, matched like TableController.GetTable: trimmed and
    ''' ignoring case. Nothing when none matches.
    ''' </summary>
    Public Function GetField(ByVal DisplayName As String) As Field
        For Each f As Field In Me.Fields
            If Trim(f.DisplayName).ToUpper = Trim(DisplayName).ToUpper Then Return f
        Next
        Return Nothing
    End Function

    Public Overrides Function ToString() As String
        Return Me.DisplayName
    End Function

End Class
