' Tallies the outcome of each imported record into per-result counters and shows the running
' totals on the import log form. It also defines a read-only placeholder descriptor that is
' offered as the empty choice in field combo boxes. The handler runs once per record-imported
' event, so the counters grow across the whole import and the label is rebuilt from them each
' time.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports Norreren.API
Imports System.Data.OleDb
Imports Act.Framework
Imports Act.Shared
Imports Contact = Act.Framework.Contacts.Contact
Imports Company = Act.Framework.Companies.Company
Imports Group = Act.Framework.Groups.Group
Imports Opportunity = Act.Framework.Opportunities.Opportunity
Imports Act.Framework.Entities
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel

Partial Public Class ImportData
  Inherits BaseDialog

  ''' <summary>
  ''' The label is cleared and rebuilt from every nonzero counter rather than edited in place, so
  ''' zero counts never appear; for example New 3 and No Field Changed 1 give " | New: 3   | No
  ''' Field Changed: 1  ". A result outside the four cases changes no counter but still refreshes
  ''' the label.
  ''' </summary>
  Private Sub IH_RecordImported(ByVal sender As Object, ByVal e As ImportHelper.RecordImportedEventArgs)

    'set intial value
    Me.frmImportLog.lblNewRecords.Text = ""

    Select Case e.Results
      Case ImportHelper.RecordImportedEventArgs.ResultsList.Added
        NewRecords += 1
      Case ImportHelper.RecordImportedEventArgs.ResultsList.Updated
        UpdatedRecords += 1
      Case ImportHelper.RecordImportedEventArgs.ResultsList.NoFieldsChanged
        NoFieldChanges += 1
      Case ImportHelper.RecordImportedEventArgs.ResultsList.NoMainEntityFound
        NoMainEntityFound += 1
    End Select

    If Me.NewRecords > 0 Then Me.frmImportLog.lblNewRecords.Text &= " | New: " & NewRecords & "  "
    If Me.UpdatedRecords > 0 Then Me.frmImportLog.lblNewRecords.Text &= " | Updated: " & UpdatedRecords & "  "
    If Me.NoFieldChanges > 0 Then Me.frmImportLog.lblNewRecords.Text &= " | No Field Changed: " & NoFieldChanges & "  "
    If Me.NoMainEntityFound > 0 Then Me.frmImportLog.lblNewRecords.Text &= " | No Main Entity Found: " & NoMainEntityFound

  End Sub


  'need this inner class for the options in ACT combo
  Private Class NonePropertyDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' The base name is "-None", while DisplayName and ToString return "*None", so a combo listing
    ''' this descriptor shows "*None".
    ''' </summary>
    Sub New()
      MyBase.New("-None", Nothing)
    End Sub
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
      Return False
    End Function
    Public Overloads Overrides ReadOnly Property ComponentType() As System.Type
      Get
        Return GetType(Object)
      End Get
    End Property

    Public Overloads Overrides ReadOnly Property DisplayName() As String
      Get
        Return "*None"
      End Get
    End Property

    ''' <summary>
    ''' Reading always gives an empty string, and SetValue and ResetValue do nothing, so choosing
    ''' this entry never carries or stores a value.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
      Return ""
    End Function

    Public Overloads Overrides ReadOnly Property IsReadOnly() As Boolean
      Get
        Return True
      End Get
    End Property

    Public Overloads Overrides ReadOnly Property PropertyType() As System.Type
      Get
        Return GetType(Object)
      End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

    End Sub
    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
      Return False
    End Function
    Public Overrides Function ToString() As String
      Return DisplayName
    End Function
  End Class

End Class
