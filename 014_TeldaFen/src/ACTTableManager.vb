' Holds the built-in record tables and applies field-level settings through the Act! framework.
' The constructor builds one ACTTable per built-in type and loads its fields. Lookups by type or
' by name then search that list, and name lookups that find nothing fall through to the custom
' table list on the shared MetaDataManager. The Set methods and AssignPicklist change a
' FieldDescriptor's attributes in memory and call Fields.Save only when SaveChanges is True, so
' several edits can be made before a single save.
Imports Act.Framework.Database
Imports Act.Framework.Lookups
Imports Act.Framework.PickLists

Public Class ACTTableManager

    Private _MetadataManager As MetaDataManager

    Private _ACTEntities As New List(Of ACTEntity)


    Sub New(ByVal MetadataManager As MetaDataManager)

        ' This is assigned before any table is created, because each table receives Me while the
        ' constructor is still running.
        _MetadataManager = MetadataManager

        ' The seven tables are added in this fixed order. It is also the order that lookups search
        ' them in and the order ACTEntities returns them in.
        Dim ContactTable As New ACTTable(Me, MetaDataManager.EntityTypes.Contact)
        ContactTable.RefreshFieldDescriptorList()
        ACTEntities.Add(ContactTable)

        Dim CompanyTable As New ACTTable(Me, MetaDataManager.EntityTypes.Company)
        CompanyTable.RefreshFieldDescriptorList()
        ACTEntities.Add(CompanyTable)

        Dim GroupTable As New ACTTable(Me, MetaDataManager.EntityTypes.Group)
        GroupTable.RefreshFieldDescriptorList()
        ACTEntities.Add(GroupTable)

        Dim ActivityTable As New ACTTable(Me, MetaDataManager.EntityTypes.Activity)
        ActivityTable.RefreshFieldDescriptorList()
        ACTEntities.Add(ActivityTable)

        Dim OpportunityTable As New ACTTable(Me, MetaDataManager.EntityTypes.Opportunity)
        OpportunityTable.RefreshFieldDescriptorList()
        ACTEntities.Add(OpportunityTable)

        Dim HistoryTable As New ACTTable(Me, MetaDataManager.EntityTypes.History)
        HistoryTable.RefreshFieldDescriptorList()
        ACTEntities.Add(HistoryTable)

        Dim NoteTable As New ACTTable(Me, MetaDataManager.EntityTypes.Note)
        NoteTable.RefreshFieldDescriptorList()
        ACTEntities.Add(NoteTable)

    End Sub


    Public ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property


    Public ReadOnly Property ACTEntities() As List(Of ACTEntity)
        Get
            Return _ACTEntities
        End Get
    End Property

    ''' <summary>
    ''' The condition reduces to keeping an entity whose lowercased DisplayName is contact, company,
    ''' group or opportunity. A new list is built on every read, so adding to it does not change
    ''' ACTEntities.
    ''' </summary>
    Public ReadOnly Property ACTMainEntities() As List(Of ACTEntity)
        Get
            Dim e As New List(Of ACTEntity)
            For Each ent As ACTEntity In ACTEntities
                If Not (LCase(ent.DisplayName) <> "contact" AndAlso LCase(ent.DisplayName) <> "company" AndAlso LCase(ent.DisplayName) <> "group") OrElse LCase(ent.DisplayName) = "opportunity" Then e.Add(ent)
            Next


            Return e
        End Get
    End Property


    ''' <summary>
    ''' Returns the first table whose EntityType matches, or Nothing if none does. DirectCast
    ''' assumes the match is an ACTTable, which holds for every entry the constructor adds.
    ''' </summary>
    Default Public ReadOnly Property ACTTable(ByVal EntityType As MetaDataManager.EntityTypes) As ACTTable
        Get
            For Each t As ACTEntity In ACTEntities
                If t.EntityType = EntityType Then Return DirectCast(t, ACTTable)
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>The built-in table of the given type, as an ACTEntity.</summary>
    Public Function GetEntityManager(ByVal EntityType As MetaDataManager.EntityTypes) As ACTEntity
        Return ACTTable(EntityType)
    End Function

    ''' <summary>
    ''' EntityName is compared without regard to case against the enum member name of each built-in
    ''' type, not its display name; for example, "contact" matches EntityTypes.Contact. Names that
    ''' match no built-in type go to the custom table list.
    ''' </summary>
    Public ReadOnly Property ACTEntity(ByVal EntityName As String) As ACTEntity
        Get
            For Each t As ACTEntity In ACTEntities
                If LCase(t.EntityType.ToString) = LCase(EntityName) Then Return t
            Next


            Return _MetadataManager.CTM.CustomTable(EntityName)
        End Get
    End Property

    Public Sub AssignPicklist(ByVal Field As FieldDescriptor, ByVal PickList As String, ByVal isLimitToList As Boolean, ByVal isMultiSelect As Boolean, ByVal isTypeAhead As Boolean, ByVal ShowDescription As Boolean, Optional ByVal SaveChanges As Boolean = False)
        Dim lp As PickList = MetadataManager.ActFwk.PickLists.GetPickList(PickList)

        ' When no pick list has the given name, the field's pick list is cleared to
        ' PickListAttribute.None instead, and that branch does not call Save.
        If lp IsNot Nothing Then
            If Field IsNot Nothing AndAlso Field.CanBindTo(PickListType.List) Then
                Field.Attributes(FieldProperty.PickList) = New PickListAttribute(lp, isLimitToList, isMultiSelect, isTypeAhead, ShowDescription)
                If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
            End If
        ElseIf Field IsNot Nothing Then
            Field.Attributes(FieldProperty.PickList) = PickListAttribute.None
        End If


    End Sub

    Public Sub SetDefaultValue(ByVal Field As FieldDescriptor, ByVal DefaultValue As String, Optional ByVal SaveChanges As Boolean = False)
        ' Fields that cannot bind to a List pick list are left untouched, and SetMaxLength applies
        ' the same check.
        If Field IsNot Nothing AndAlso Field.CanBindTo(PickListType.List) Then
            Field.Attributes(FieldProperty.DefaultValue) = New DefaultValueAttribute(DefaultValue)
            If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
        End If

    End Sub

    Public Sub SetMaxLength(ByVal Field As FieldDescriptor, ByVal MaxLength As Integer, Optional ByVal SaveChanges As Boolean = False)
        If Field IsNot Nothing AndAlso Field.CanBindTo(PickListType.List) Then
            Field.Attributes(FieldProperty.Length) = New LengthAttribute(MaxLength)
            If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
        End If

    End Sub

    Public Sub SetRequired(ByVal Field As FieldDescriptor, ByVal Required As Boolean, Optional ByVal SaveChanges As Boolean = False)
        If Field IsNot Nothing Then
            ' Required is stored inverted, so Required True sets AllowEmpty False.
            Field.AllowEmpty = Not Required
            If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
        End If

    End Sub

    Public Sub SetIsTracked(ByVal Field As FieldDescriptor, ByVal Tracked As Boolean, ByVal SaveChanges As Boolean)
        If Field IsNot Nothing Then
            Field.IsTracked = Tracked
            If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
        End If

    End Sub

    Public Sub SetPrecision(ByVal Field As Act.Framework.Database.FieldDescriptor, ByVal LeftPrecision As Integer, ByVal RightPrecision As Integer, Optional ByVal SaveChanges As Boolean = False)
        If Field IsNot Nothing Then

            ' Only fields that can bind to a Number or Decimal pick list take a precision; any
            ' other field is skipped silently.
            If Field.CanBindTo(PickListType.Number) OrElse Field.CanBindTo(PickListType.Decimal) Then
                Field.Attributes(FieldProperty.Precision) = New DecimalPrecisionAttribute(LeftPrecision, RightPrecision)
                If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
            End If

        End If

    End Sub


    Public Sub SetGenerateHistory(ByVal Field As Act.Framework.Database.FieldDescriptor, ByVal Enabled As Boolean, ByVal SaveChanges As Boolean)
        If Field IsNot Nothing Then
            ' This sets the same IsTracked flag as SetIsTracked, so the two methods have the same
            ' effect.
            Field.IsTracked = Enabled
            If SaveChanges Then MetadataManager.ActFwk.Fields.Save(Field)
        End If

    End Sub

End Class
