Imports System.Xml.Serialization

''' <summary>
''' One column of an Act! OLE DB reporting view (a row of ACT_COLUMNS). FunctionColumn is the name
''' the SQL uses; the data types decide which operators apply.
''' </summary>
Public Class Field

    Public Sub New()
    End Sub

    Public Sub New(ByVal Table As Table)
        Me.Table = Table
    End Sub

    <XmlIgnore()>
    Public Property Table As Table
    Public Property DisplayName As String
    Public Property ActDataType As String
    Public Property PhysicalDataType As String
    Public Property FunctionColumn As String
    Public Property PhysicalColumn As String
    Public Property ViewName As String

    Public Overrides Function ToString() As String
        Return Me.DisplayName
    End Function

End Class
