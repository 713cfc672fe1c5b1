' Keeps a result on a parent record up to date from the rows of a related custom child table,
' either as the sum of one child field or as a count of child rows. A Calculation links a
' Relationship to a ResultField on the parent table and, for sums, to a ChildField on the child
' table. Calculate starts from one child record, finds its parent and all of that parent's child
' rows, and totals them. It then writes the result into the parent, saving it only when the stored
' value differs. Serialize and Deserialize store this setup as a RelationshipCalculation element,
' and names are resolved back to objects through the MetaDataManager.
Imports Act.Framework.CustomEntities
Imports Act.Framework

Public Class Calculation

    Private _MetadataManager As MetaDataManager
    Private _Name As String
    Private _Relationship As Relationship
    Private _ResultField As Field
    Private _ChildField As Field
    Private _Operation As Operations

    ''' <summary>
    ''' Members are written to XML by their numeric value (Sum is 0, CountChildRecords is 1), so
    ''' reordering them would change the meaning of saved settings. An instance made with the
    ''' one-argument constructor has Operation Sum, the zero value.
    ''' </summary>
    Enum Operations
        Sum
        CountChildRecords
    End Enum

    Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

    Sub New(ByVal MetadataManager As MetaDataManager, ByVal Name As String, ByVal Relationship As Relationship, ByVal ResultField As Field, ByVal ChildField As Field, ByVal Operation As Operations)
        _MetadataManager = MetadataManager
        _Name = Name
        _Relationship = Relationship
        _ResultField = ResultField
        _ChildField = ChildField
        _Operation = Operation
    End Sub


    Public ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public ReadOnly Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
    End Property

    Public ReadOnly Property ResultField() As Field
        Get
            Return _ResultField
        End Get
    End Property

    Public ReadOnly Property ChildField() As Field
        Get
            Return _ChildField
        End Get
    End Property

    Public Property Operation() As Operations
        Get
            Return _Operation
        End Get
        Set(ByVal value As Operations)
            _Operation = value
        End Set
    End Property

    ''' <summary>
    ''' ChildRecord itself is included in the totals.
    ''' </summary>
    Public Sub Calculate(ByVal ChildRecord As CustomSubEntity)
        Calculate(ChildRecord, False)
    End Sub

    ''' <summary>
    ''' With ExcludeChildRecord True, the row whose ID matches ChildRecord is skipped, so the result
    ''' is computed as if that child were absent.
    ''' </summary>
    Public Sub Calculate(ByVal ChildRecord As CustomSubEntity, ByVal ExcludeChildRecord As Boolean)
        ' Browse users never write, and the method returns before reading anything.
        If MetadataManager.IsBrowseUser = True Then Exit Sub

        Try

            ' Get the parent table
            Dim ParentTable As ACTEntity = Relationship.ParentTable

            ' Get the child table
            Dim ChildTable As CustomTable = Relationship.ChildTable


            'Get all of the rows for the Parent Table
            Dim CustomEntityRows As Act.Framework.CustomEntities.CustomEntityList(Of CustomSubEntity) = Nothing

            ' This is set when the parent's stored value already equals the new result, so the
            ' Update call is skipped.
            Dim DoesNotNeedSync As Boolean = False

            Dim Total As Double = 0
            Dim Count As Integer = 0
            Dim FieldValue As String = ""

            Dim ParentRecord As Act.Framework.MutableEntities.MutableEntity = Nothing
            ' With a ChildTableField, each child stores its parent's ID. The parent is fetched
            ' from ParentTable by that ID, and child rows are found by filtering that field for
            ' the same ID. If the ID is empty or no parent is found, CustomEntityRows stays
            ' Nothing and nothing is changed.
            If Relationship.ChildTableField IsNot Nothing Then
                Dim ParentTableID As String = CStr(Relationship.ChildTableField.FieldDescriptor.GetValue(ChildRecord))
                If Not String.IsNullOrEmpty(ParentTableID) Then ParentRecord = CType(ParentTable(ParentTableID), Act.Framework.MutableEntities.MutableEntity)

                If ParentRecord IsNot Nothing Then
                    Dim fd As Act.Framework.Database.FieldDescriptor = DirectCast(Relationship.ChildTableField.FieldDescriptor, ACTFieldDescriptor).FieldDescriptor
                    Dim fc As New Act.Framework.ComparisonFilterCriteria(fd, Act.Framework.ComparisonFilterCriteria.Operation.Equals, ParentTableID)
                    CustomEntityRows = ChildTable.GetRows(Nothing, New Act.Framework.IFilterCriteria() {fc})
                    ' Only this path reads the current result, so only this path can skip the
                    ' save.
                    FieldValue = CStr(ResultField.GetValue(ParentRecord))
                End If
            Else
                ' On this path FieldValue stays empty, IsNumeric fails, and the parent is always
                ' written and updated. A parent type other than the four listed leaves
                ' CustomEntityRows as Nothing, so nothing is changed.
                ParentRecord = Relationship.GetParentRecord(ChildRecord)

                Select Case ParentTable.ACTRecordType
                    Case Act.Framework.RecordType.Contact
                        CustomEntityRows = Relationship.ChildTable.GetRows(CType(ParentRecord, Act.Framework.Contacts.Contact), Nothing)
                    Case Act.Framework.RecordType.Company
                        CustomEntityRows = Relationship.ChildTable.GetRows(CType(ParentRecord, Act.Framework.Companies.Company), Nothing)
                    Case Act.Framework.RecordType.Group
                        CustomEntityRows = Relationship.ChildTable.GetRows(CType(ParentRecord, Act.Framework.Groups.Group), Nothing)
                    Case Act.Framework.RecordType.Opportunity
                        CustomEntityRows = Relationship.ChildTable.GetRows(CType(ParentRecord, Act.Framework.Opportunities.Opportunity), Nothing)
                End Select
            End If

            ' If they exist
            If CustomEntityRows IsNot Nothing Then
                ' Loop through them

                For Each CustomEntityRow As CustomSubEntity In CustomEntityRows

                    If ExcludeChildRecord AndAlso CustomEntityRow.ID.ToString = ChildRecord.ID.ToString Then
                        ' Do nothing
                    Else

                        Select Case Operation
                            Case Operations.CountChildRecords
                                ' Increment the count
                                Count += 1

                            Case Operations.Sum

                                ' A child value that cannot convert to Double throws, and the
                                ' outer Catch logs it. Because the write happens after the loop,
                                ' the parent is left unchanged.
                                Dim childValue As Double = CDbl(ChildField.FieldDescriptor.GetValue(CustomEntityRow))

                                ' Add the value to the total
                                Total += childValue


                        End Select

                    End If

                Next

                ' Put the total in the proper fields
                Select Case Operation
                    Case Operations.CountChildRecords
                        ' Example: three child rows with no exclusion give Count 3. A stored "3"
                        ' means no sync is needed, while a stored "2" or an empty value causes the
                        ' result to be written. Result fields whose type is not Number, Decimal or
                        ' Currency get no new value, but Update still runs.
                        If IsNumeric(FieldValue) AndAlso CDbl(FieldValue) = Count Then
                            DoesNotNeedSync = True
                        Else
                            Select Case ResultField.ACTFieldType
                                Case MetaDataManager.FieldDataTypes.Number
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, Count)
                                Case MetaDataManager.FieldDataTypes.Decimal
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, CDec(Count))
                                Case MetaDataManager.FieldDataTypes.Currency
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, CDec(Count))
                            End Select
                        End If


                    Case Operations.Sum
                        If IsNumeric(FieldValue) AndAlso CDbl(FieldValue) = Total Then
                            DoesNotNeedSync = True
                        Else
                            Select Case ResultField.ACTFieldType
                                Case MetaDataManager.FieldDataTypes.Number
                                    ' Number fields use CInt, which rounds a tie to the nearest
                                    ' even integer. For example, children 2.5, 4 and 1 give Total
                                    ' 7.5, which is stored as 8. On the next run the stored 8
                                    ' differs from 7.5, so the value is written and saved again.
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, CInt(Total))
                                Case MetaDataManager.FieldDataTypes.Decimal
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, CDec(Total))
                                Case MetaDataManager.FieldDataTypes.Currency
                                    ResultField.FieldDescriptor.SetValue(ParentRecord, CDec(Total))
                            End Select
                        End If


                End Select

                If Not DoesNotNeedSync Then
                    ' Save the ParentRow
                    ParentRecord.Update()
                End If



            End If

        Catch ex As Exception
            ' Every failure inside Calculate ends here with this message, not only a missing
            ' parent record.
            Log.WriteToLog("Unable to run calculation because the parent record could not be found.", ex, Log.DiagnosticLevel.ErrorLog, 1, False)
        End Try

    End Sub

    Friend Sub Serialize(ByRef xw As Xml.XmlWriter)

        ' Nothing is written for a calculation without a Relationship, so such an entry is dropped
        ' from saved settings.
        If Relationship IsNot Nothing Then
            xw.WriteStartElement("RelationshipCalculation")
            Try
                xw.WriteAttributeString("Name", Name)
                If Relationship IsNot Nothing Then xw.WriteAttributeString("Relationship", Relationship.RelationshipName)
                If ResultField IsNot Nothing Then xw.WriteAttributeString("ResultField", ResultField.FieldAlias)

                ' A count needs no child field, so this attribute may be absent; the reader then
                ' returns Nothing for it in Deserialize.
                If ChildField IsNot Nothing Then
                    xw.WriteAttributeString("ChildField", ChildField.FieldAlias)
                Else
                End If

                ' CStr writes the enum's number, which Deserialize converts back with CType.
                xw.WriteAttributeString("Operation", CStr(Operation))

            Catch ex As Exception
                Log.WriteToLog("There was an error saving a calculation.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
            xw.WriteEndElement()
        End If
    End Sub

    Friend Sub Deserialize(ByVal reader As System.Xml.XmlReader)

        If reader.LocalName = "RelationshipCalculation" Then
            _Name = reader("Name")
            ' If the relationship name no longer resolves, only the name is restored, and the
            ' fields and operation keep their previous values.
            _Relationship = MetadataManager.GetRelationship(reader("Relationship"))
            If Relationship IsNot Nothing Then
                _ResultField = Relationship.ParentTable.GetField(reader("ResultField"))
                _ChildField = Relationship.ChildTable.GetField(reader("ChildField"))
                Operation = CType(reader("Operation"), Operations)
            End If
        End If

    End Sub


End Class
