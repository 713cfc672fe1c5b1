' Wraps one built-in Act! record type as an ACTEntity, writing its field layout to XML and
' fetching its records. Both GetRecords overloads switch on EntityType and pass the sort and the
' filter or lookup criteria to the matching framework manager, reached through
' ATM.MetadataManager.ActFwk. Only Contact, Company, Group and Opportunity are handled; every
' other type gets Nothing. Serialize wraps the output of each field's own Field.Serialize in one
' MainEntity element.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports Act.Shared.Collections
Imports Act.Framework.CustomEntities
Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports Act.Framework.Notes
Imports Act.Framework.Objects
Imports Act.Framework.Histories
Imports Act.Framework.Lookups

Public Class ACTTable
    Inherits ACTEntity

    Public Sub New(ByVal ATM As ACTTableManager, ByVal EntityType As MetaDataManager.EntityTypes)
        MyBase.New(ATM, EntityType)
    End Sub


    Friend Sub Serialize(ByRef xw As Xml.XmlWriter)

        ' Layout
        xw.WriteStartElement("MainEntity")
        Try
            xw.WriteAttributeString("Name", EntityName)
            ' CStr on the enum writes its numeric value, not its name, so renumbering EntityTypes
            ' would change what saved files mean.
            xw.WriteAttributeString("EntityType", CStr(EntityType))

            If FieldDescriptors IsNot Nothing Then
                For Each fd As Field In FieldDescriptors

                    ' Each field has its own Try, so a failing field is logged and the remaining
                    ' fields are still written.
                    Try
                        fd.Serialize(xw)
                    Catch ex As Exception
                        Log.WriteToLog("There was an error saving a field", ex, Log.DiagnosticLevel.ErrorLog)
                    End Try

                Next
            End If
        Catch ex As Exception
            Log.WriteToLog("There was an error saving table settings.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        ' This sits outside the Try, so the MainEntity element is closed even after a logged
        ' error.
        xw.WriteEndElement()


    End Sub


    Public Overrides Function GetRecords(ByVal Sort() As SortCriteria, ByVal filter() As Act.Framework.IFilterCriteria) As Object

        Select Case EntityType
            Case MetaDataManager.EntityTypes.Contact
                Return ATM.MetadataManager.ActFwk.Contacts.GetContacts(Sort, filter)

            Case MetaDataManager.EntityTypes.Company
                Return ATM.MetadataManager.ActFwk.Companies.GetCompanies(Sort, filter)

            Case MetaDataManager.EntityTypes.Group
                Return ATM.MetadataManager.ActFwk.Groups.GetGroups(Sort, filter)

            Case MetaDataManager.EntityTypes.Opportunity
                Return ATM.MetadataManager.ActFwk.Opportunities.GetOpportunities(Sort, filter)

            ' The Activity, History and Note tables that ACTTableManager also creates land here
            ' and yield Nothing, so callers must handle a null result.
            Case Else
                Return Nothing

        End Select

    End Function


    Public Overrides Function GetRecords(ByVal Sort() As SortCriteria, ByVal Criteria() As Act.Framework.Lookups.Criteria) As Object

        Select Case EntityType
            Case MetaDataManager.EntityTypes.Contact
                ' The lookup replaces any current lookup with Criteria, and its result is then
                ' sorted. Only the contact call passes the two extra True flags.
                Return ATM.MetadataManager.ActFwk.Lookups.LookupContactsReplace(Criteria, True, True).GetContacts(Sort)

            Case MetaDataManager.EntityTypes.Company
                Return ATM.MetadataManager.ActFwk.Lookups.LookupCompaniesReplace(Criteria).GetCompanies(Sort)

            Case MetaDataManager.EntityTypes.Group
                Return ATM.MetadataManager.ActFwk.Lookups.LookupGroupsReplace(Criteria).GetGroups(Sort)

            Case MetaDataManager.EntityTypes.Opportunity
                Return ATM.MetadataManager.ActFwk.Lookups.LookupOpportunitiesReplace(Criteria).GetOpportunities(Sort)

            Case Else
                Return Nothing

        End Select

    End Function

End Class
