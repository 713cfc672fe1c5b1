''' <summary>
''' List display style for panels whose component is a CustomOLEDBQuery. RefreshDisplay binds the
''' grid to the DataTable that owns the first DataRow in the collection, or to nothing when the
''' collection is null or empty. After binding, it reapplies the stored sort column and order to the
''' first band. Serialized settings use the CustomOLEDBList element name.
''' </summary>
Public Class CustomOLEDBListControl

  Inherits Norreren.UltraList

#Region "Construction and Destruction"
  Public Sub New()

    MyBase.New()

  End Sub

#End Region

#Region "Properties"

  Public Overrides ReadOnly Property StyleType() As String
    Get
      Return "List"
    End Get
  End Property
  Public Overrides ReadOnly Property StyleName() As String
    Get
      Return "ACTList"
    End Get
  End Property

  Protected Overrides ReadOnly Property SerializedElementName() As String
    Get
      Return "CustomOLEDBList"
    End Get
  End Property

#End Region

#Region "Method Overrides"

#Region "Validation"

  Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As Norreren.BasePanel) As Boolean

    If IsVersionAllowed = False Then Return False

    ' DirectCast throws rather than returning False when the component is not a BaseACTComponent.
    If Panel.Component Is Nothing OrElse _
      DirectCast(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.CustomOLEDBQuery Then
      Return False
    Else
      Return True
    End If

  End Function

#End Region

  Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
    Get
      Return New CustomOLEDBListPropertiesControl
    End Get
  End Property

  Public Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
    Dim row As System.Data.DataRow = Nothing

    If Not Components Is Nothing AndAlso Components.Count > 0 Then
      ' Only the first item is taken, and it must be a DataRow. Example: a collection holding one
      ' row of a 50-row table binds all 50 rows, not just the one passed in.
      For Each row In Components
        Exit For
      Next

      ' Ok.  We have a data table in the row.  This datatable should basically contain everything that we need to
      '  display
      grdData.DataSource = row.Table

    Else
      grdData.DataSource = Nothing

    End If
    grdData.DataBind()

    If grdData.DisplayLayout.Bands.All.Length > 0 Then
      ' Example: _SortColumn 2 needs at least three columns in band 0, and a negative index skips
      ' sorting; the second argument is True for descending order.
      If _SortColumn >= 0 AndAlso grdData.DisplayLayout.Bands(0).Columns.All.Length > _SortColumn Then
        grdData.DisplayLayout.Bands(0).SortedColumns.Add(grdData.DisplayLayout.Bands(0).Columns.Item(_SortColumn), _SortOrder = Windows.Forms.SortOrder.Descending)
      End If
    End If

  End Sub

#End Region

End Class
