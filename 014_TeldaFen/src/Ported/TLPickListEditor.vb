Imports Act.Framework.Database
Imports Act.UI.PickList

Public Class TLPickListEditor
    Inherits PickListEditor

    Public Sub New(ByVal DataType As FieldDataType)
        MyBase.New(DataType)
    End Sub

    ''' <summary>This is Nothing until a caller assigns a control.</summary>
    Public Property Editor() As Control
End Class
