Imports System.IO
Imports System.Text
Imports System.Xml
Imports Act.Framework
Imports Act.Framework.Lookups

''' <summary>
''' An Act! lookup built row by row: And/Or, parentheses, a field of the record type, an operator
''' and a value. Lookup holds the rows as Act! criteria once the dialog closes; the XML form is
''' what a panel saves and gives back to LoadFromXML.
''' </summary>
Public Class QueryDialog
    Inherits Form

    Public Enum LookupComponents
        Contact
        Company
        Group
        Opportunity
    End Enum

    Private ReadOnly _ActFwk As ActFramework
    Private _LookupComponent As LookupComponents
    Private _Lookup As New ArrayList
    Private WithEvents grdCriteria As New DataGridView
    Private colField As New DataGridViewComboBoxColumn
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New(ByVal ActFwk As ActFramework, ByVal LookupComponent As LookupComponents)
        _ActFwk = ActFwk
        Me.Text = "Query"
        Me.Size = New Size(720, 360)
        Me.StartPosition = FormStartPosition.CenterParent

        Dim colLogical As New DataGridViewComboBoxColumn With {.Name = "LogicalOperator", .HeaderText = "And/Or", .Width = 60}
        colLogical.Items.AddRange("And", "Or", "AndNot", "OrNot")
        Dim colOperator As New DataGridViewComboBoxColumn With {.Name = "Operator", .HeaderText = "Operator", .Width = 140}
        colOperator.Items.AddRange([Enum].GetNames(GetType(OperatorEnum)))
        Me.colField.Name = "Field"
        Me.colField.HeaderText = "Field"
        Me.colField.Width = 180
        Me.grdCriteria.Columns.Add(colLogical)
        Me.grdCriteria.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "LeftParentheses", .HeaderText = "(", .Width = 30})
        Me.grdCriteria.Columns.Add(Me.colField)
        Me.grdCriteria.Columns.Add(colOperator)
        Me.grdCriteria.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Value", .HeaderText = "Value", .Width = 160})
        Me.grdCriteria.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "RightParentheses", .HeaderText = ")", .Width = 30})
        Me.grdCriteria.Dock = DockStyle.Fill

        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = DialogResult.OK
        Me.btnOK.Dock = DockStyle.Right
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = DialogResult.Cancel
        Me.btnCancel.Dock = DockStyle.Right
        pnlButtons.Controls.Add(Me.btnOK)
        pnlButtons.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grdCriteria)
        Me.Controls.Add(pnlButtons)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel

        Me.LookupComponent = LookupComponent
    End Sub

    ''' <summary>
    ''' The record type looked up; it decides the fields offered.
    ''' </summary>
    Public Property LookupComponent As LookupComponents
        Get
            Return _LookupComponent
        End Get
        Set(ByVal value As LookupComponents)
            _LookupComponent = value
            Me.colField.Items.Clear()
            For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In Me.GetFieldDescriptors()
                Me.colField.Items.Add(fd.DisplayName)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The rows as Act! criteria, in order.
    ''' </summary>
    Public ReadOnly Property Lookup As ArrayList
        Get
            Return _Lookup
        End Get
    End Property

    Private Function GetFieldDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor()
        Select Case Me.LookupComponent
            Case LookupComponents.Company
                Return _ActFwk.Companies.GetFieldDescriptors
            Case LookupComponents.Group
                Return _ActFwk.Groups.GetFieldDescriptors
            Case LookupComponents.Opportunity
                Return _ActFwk.Opportunities.GetFieldDescriptors
            Case Else
                Return _ActFwk.Contacts.GetFieldDescriptors
        End Select
    End Function

    ''' <summary>
    ''' Reads the rows of the grid into Lookup. A row without a field is left out.
    ''' </summary>
    Private Sub ReadLookup()
        _Lookup.Clear()
        For Each Row As DataGridViewRow In Me.grdCriteria.Rows
            If Row.IsNewRow OrElse Row.Cells("Field").Value Is Nothing Then Continue For
            Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            For Each d As Act.Framework.ComponentModel.DBFieldDescriptor In Me.GetFieldDescriptors()
                If d.DisplayName = CStr(Row.Cells("Field").Value) Then fd = d
            Next
            If fd Is Nothing Then Continue For
            Dim Logical As LogicalOperator = If(_Lookup.Count = 0, LogicalOperator.BeginCriteria, LogicalOperator.And)
            If _Lookup.Count > 0 AndAlso Row.Cells("LogicalOperator").Value IsNot Nothing Then
                Logical = CType([Enum].Parse(GetType(LogicalOperator), CStr(Row.Cells("LogicalOperator").Value)), LogicalOperator)
            End If
            Dim Op As OperatorEnum = OperatorEnum.EqualTo
            If Row.Cells("Operator").Value IsNot Nothing Then Op = CType([Enum].Parse(GetType(OperatorEnum), CStr(Row.Cells("Operator").Value)), OperatorEnum)
            _Lookup.Add(New Criteria(Logical, CByte(Len(CStr(Row.Cells("LeftParentheses").Value))), CByte(Len(CStr(Row.Cells("RightParentheses").Value))), _
                                     _ActFwk.Lookups.GetCriteriaColumn(fd), Op, If(Row.Cells("Value").Value, "")))
        Next
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.ReadLookup()
        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' The lookup as XML: a lookups element holding one lookup of Criteria rows, written in UTF-8
    ''' with its byte order mark, which takes the first three characters.
    ''' </summary>
    Public Function SaveToXML() As String
        Me.ReadLookup()
        Dim ms As New MemoryStream
        Using w As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(True), .OmitXmlDeclaration = True})
            w.WriteStartElement("lookups")
            w.WriteStartElement("lookup")
            For Each c As Criteria In Me.Lookup
                w.WriteStartElement("Criteria")
                w.WriteAttributeString("Field", c.Column.ColumnName)
                w.WriteAttributeString("LogicalOperator", c.LogicalOperator.ToString)
                w.WriteAttributeString("LeftParentheses", c.LeftParentheses.ToString)
                w.WriteAttributeString("RightParentheses", c.RightParentheses.ToString)
                w.WriteAttributeString("Operator", c.Operator.ToString)
                w.WriteAttributeString("Value", CStr(c.Value))
                If c.Value2 IsNot Nothing Then w.WriteAttributeString("Value2", CStr(c.Value2))
                w.WriteEndElement()
            Next
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return Encoding.GetEncoding(28591).GetString(ms.ToArray())
    End Function

    ''' <summary>
    ''' Shows the rows of a lookup saved by SaveToXML.
    ''' </summary>
    Public Sub LoadFromXML(ByVal XML As String)
        Dim Criteria As Criteria() = _ActFwk.Lookups.LoadLookupCriteria(New MemoryStream(Encoding.GetEncoding(28591).GetBytes(XML.Substring(3))))
        Me.grdCriteria.Rows.Clear()
        _Lookup.Clear()
        For Each c As Criteria In Criteria
            _Lookup.Add(c)
            Me.grdCriteria.Rows.Add(If(c.LogicalOperator = LogicalOperator.BeginCriteria, Nothing, c.LogicalOperator.ToString), New String("("c, c.LeftParentheses), _
                                    c.Column.DisplayName, c.Operator.ToString, CStr(c.Value), New String(")"c, c.RightParentheses))
        Next
    End Sub

End Class
