' Builds search-field descriptions from an AdvancedQueryInfo once the control loads. Each query
' field is looked up by display name in the base table of the shared query engine.
' GetFieldDescriptor then finds the matching Act framework field descriptor, and its pick list
' values become OptionItems. Each field yields a StartField with single-select display, passed
' either the collected options or Nothing.
Imports Norreren.QueryFramework
Imports Norreren.ActPanels
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.PickLists

Public Class SelectFieldsControl

    Public Property Component As AdvancedQueryInfo
    ''' <summary>
    ''' Does nothing when Component is unset. A field whose display name is not found in the base
    ''' table is skipped. A field with no descriptor or no pick list still gets a StartField, just
    ''' without options.
    ''' </summary>
    Private Sub SelectFieldsControl_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        If Not Component Is Nothing Then
            For Each Field As Norreren.IField In Component.Fields
                Dim FieldType As StartField.ControlDisplayType = StartField.ControlDisplayType.SingleSelect
                Dim NewOptions As New List(Of OptionItem)
                Dim IFWKField = Globals.QueryEngine.TableController.GetTable(Component.BaseTable).GetField(Field.DisplayName)
                If IFWKField Is Nothing Then Continue For
                Dim desc = GetFieldDescriptor(IFWKField)
                If desc IsNot Nothing Then
                    Dim pl = Globals.QueryEngine.TableController.ActFwk.PickLists.GetPickList(desc)
                    If pl IsNot Nothing Then
                        For Each Item As PickListItem In pl.Items
                            Dim x As New OptionItem(CStr(Item.Value))
                            NewOptions.Add(x)
                        Next
                    End If
                End If
                ' An empty list is passed as Nothing, so StartField sees no options. With
                ' HasDropdown, either Nothing or an empty list hides the dropdown arrow.
                If NewOptions.Count = 0 Then
                    Dim c As New StartField(IFWKField, FieldType, Nothing)
                Else
                    Dim c As New StartField(IFWKField, FieldType, NewOptions)

                End If


            Next
        End If
    End Sub

    ''' <summary>
    ''' Picks the entity manager from the table's provider view name, then scans its descriptors for
    ''' an exact display-name match. Returns Nothing when the view has no descriptors, the lookup
    ''' throws, or nothing matches.
    ''' </summary>
    Private Function GetFieldDescriptor(Field As Norreren.QueryFramework.Field) As DBFieldDescriptor
        Dim FieldDescriptors() As DBFieldDescriptor = Nothing
        ' The comparison ignores case through ToUpper: "Contact" becomes "CONTACT" and uses the
        ' contacts descriptors. USER and CONTACT CONTACT deliberately yield no descriptors.
        Select Case Field.Table.ProviderViewName.ToUpper
            Case "CONTACT"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Contacts.GetFieldDescriptors
            Case "COMPANY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Companies.GetFieldDescriptors
            Case "GROUP"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Groups.GetFieldDescriptors
            Case "OPPORTUNITY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Opportunities.GetFieldDescriptors
            Case "HISTORY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Histories.GetFieldDescriptors
            Case "NOTE"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Notes.GetFieldDescriptors
            Case "ACTIVITY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Activities.GetFieldDescriptors
            Case "USER"
                FieldDescriptors = Nothing
            Case "CONTACT CONTACT"
                FieldDescriptors = Nothing
            Case Else
                ' Any other view name is treated as a custom sub-entity named by the table's
                ' display name. Any exception here returns Nothing instead of breaking the Loaded
                ' handler.
                Try
                    FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.CustomEntities.GetSubEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)(Field.Table.DisplayName).GetFieldDescriptors
                Catch ex As Exception
                    Return Nothing
                End Try
        End Select
        If FieldDescriptors Is Nothing Then Return Nothing
        ' The first descriptor whose DisplayName equals the field's, compared case-sensitively, is
        ' returned.
        For Each FieldDescriptor As DBFieldDescriptor In FieldDescriptors
            If FieldDescriptor.DisplayName = Field.DisplayName Then
                Return FieldDescriptor
            End If
        Next
        Return Nothing
    End Function
End Class
