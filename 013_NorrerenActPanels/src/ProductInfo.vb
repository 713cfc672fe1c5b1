' Presents opportunity products as a legacy list component. It takes the opportunities that the
' OpportunityInfo base retrieves and flattens their products into one list, optionally keeping
' only products whose names are in Products. It also remembers which opportunity each product came
' from. That product-to-opportunity map lets selection and double-click act on the parent
' opportunity rather than on the product. The name filter is saved and restored as an OppProduct
' XML element, written after the base class's own content.
Imports System.Collections.Generic
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Framework.Versions
Imports Norreren.AdvancedQuery
Imports System.Xml

Public Class ProductInfo
    Inherits OpportunityInfo

    ''' <summary>
    ''' Product names to keep in Components; Nothing or an empty array means every product of every
    ''' retrieved opportunity is listed.
    ''' </summary>
    Private _Products() As String
    ''' <summary>
    ''' Maps each OpportunityProduct returned by Components to its Opportunity; it is refilled on
    ''' every rebuild and read by GetOpportunity.
    ''' </summary>
    Private _OpportunityProductRelationship As Hashtable

#Region " Property "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Product"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "This item is no longer officially supported." + _
                vbCrLf + "Selecting Product allows users to view opportunity product data from the Act! database."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Legacy"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.Product
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            Dim plp As New ProductsListPreferences
            plp.SetComponent(Me)
            Return plp
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' Available only when the version check passes and an Act! application object is
            ' present.
            If Globals.IsVersionAllowed Then
                Return Globals.ACTApp IsNot Nothing
            Else
                Return False
            End If
        End Get
    End Property

    Private ReadOnly Property OpportunityProductRelationship() As Hashtable
        Get
            ' Created on first use, so callers never see Nothing.
            If _OpportunityProductRelationship Is Nothing Then _OpportunityProductRelationship = New Hashtable
            Return _OpportunityProductRelationship
        End Get
    End Property

    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            ' Uses the parent opportunity's Manager field, the same field
            ' DefaultGraphCategoryField returns.
            Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "Manager")
        End Get
    End Property
#End Region

#Region " Functions "

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim arReturn As New ArrayList
            ' Field groups are appended in this order: product, opportunity, activity, company,
            ' contact.
            arReturn.AddRange(ACTComponentController.GetProductFields)
            arReturn.AddRange(ACTComponentController.GetOpportunityFields)
            arReturn.AddRange(ACTComponentController.GetActivityFields)
            arReturn.AddRange(ACTComponentController.GetCompanyFields)
            arReturn.AddRange(ACTComponentController.GetContactFields)
            Return arReturn
        End Get
    End Property

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim arReturn As New ArrayList
            arReturn.Add(ACTComponentController.GetField(Globals.ComponentTypes.Product, ACTComponentController.FieldNameType.DisplayName, "Name"))
            arReturn.Add(ACTComponentController.GetField(Globals.ComponentTypes.Product, ACTComponentController.FieldNameType.DisplayName, "Item #"))
            ' Throwaway instances are created only to reuse their short graph field lists after
            ' the two product fields.
            arReturn.AddRange(New OpportunityInfo().GraphShortFieldList)
            arReturn.AddRange(New ContactQueryInfo().GraphShortFieldList)
            Return arReturn
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim arrayReturn As New ArrayList
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "EstimatedCloseDate"), 100))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Product, ACTComponentController.FieldNameType.DisplayName, "Name"), 100))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Company"), 100))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Contact"), 100))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Stage"), 100))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Product, ACTComponentController.FieldNameType.DisplayName, "Quantity"), 80))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Product, ACTComponentController.FieldNameType.DisplayName, "Price"), 60))
            arrayReturn.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.DisplayName, "Record Manager"), 100))
            Return arrayReturn
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Opportunity, ACTComponentController.FieldNameType.Name, "Manager")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return MyBase.DefaultGraphGroupField
        End Get
    End Property

    ''' <summary>
    ''' Writes the base content first, then an OppProduct element that is always present; the
    ''' Products child appears only when the filter is non-empty. Example: Products = {"A", "B"}
    ''' gives OppProduct containing Products with two Product elements named A and B, while Nothing
    ''' gives an empty OppProduct element.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        xw.WriteStartElement("OppProduct")
        If Products IsNot Nothing AndAlso Products.Length > 0 Then
            xw.WriteStartElement("Products")
            For Each name As String In Products
                xw.WriteStartElement("Product")
                xw.WriteAttributeString("Name", name)
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
        End If

        xw.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Mirrors InnerSerialize: after the base reads its part, this reads forward until the end of
    ''' OppProduct, or of the enclosing ACTComponent if OppProduct is absent. When no Products
    ''' element is found, the Products property keeps its previous value rather than being cleared.
    ''' </summary>
    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)

        Do
            reader.Read()
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    ' Nothing to do for the wrapper itself; the loop simply moves on into its
                    ' children.
                    Case "OppProduct"
                    Case "Products"
                        Dim arItems As New ArrayList
                        ' Each Product element is written self-closed with only a Name attribute,
                        ' so collecting Name on every Product node until the Products end tag
                        ' yields one entry per saved name.
                        Do
                            reader.Read()
                            Select Case reader.LocalName
                                Case "Product" : arItems.Add(reader("Name"))
                            End Select
                        Loop Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Products"
                        ' The array from ToArray(Type) is a String array at run time and becomes
                        ' the new filter.
                        Products = arItems.ToArray(GetType(String))
                End Select
            End If
        Loop Until reader.NodeType = XmlNodeType.EndElement AndAlso (reader.LocalName = "OppProduct" OrElse reader.LocalName = "ACTComponent")
    End Sub

    Public Property Products() As String()
        Get
            Return _Products
        End Get
        Set(ByVal value As String())
            _Products = value
        End Set
    End Property

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            ' A list assigned through the setter wins; the list built below is returned without
            ' being stored in _Components, so each read without an assigned list retrieves again
            ' and refills the map.
            If _Components IsNot Nothing Then Return _Components


            Dim ol As OpportunityList = MyBase.Components
            ' Every path below raises onRetrieveDataComplete once before returning, pairing with
            ' this begin event.
            onRetrieveDataBegin(Me, New EventArgs)
            If Products IsNot Nothing AndAlso Products.Length > 0 Then
                Dim alProductNames As New ArrayList(Products)
                Dim alProducts As New ArrayList
                ' Cleared first so the map holds only products from this retrieval.
                OpportunityProductRelationship.Clear()
                If ol IsNot Nothing Then
                    For Each oOpportunity As Opportunity In ol
                        For Each op As OpportunityProduct In oOpportunity.GetProducts(Nothing)
                            ' ArrayList.Contains uses Equals, so names must match exactly,
                            ' including case: a filter of {"Widget"} keeps a product named
                            ' "Widget" but not one named "widget".
                            If alProductNames.Contains(op.Name) Then
                                alProducts.Add(op)
                                OpportunityProductRelationship.Add(op, oOpportunity)
                            End If
                        Next
                    Next
                    onRetrieveDataComplete(Me, New EventArgs)
                    Return alProducts
                End If
            Else
                ' No filter: every product of every opportunity is listed and mapped.
                OpportunityProductRelationship.Clear()

                Dim alComponents As New ArrayList
                If ol IsNot Nothing Then
                    For Each oOpportunity As Opportunity In ol
                        For Each op As OpportunityProduct In oOpportunity.GetProducts(Nothing)
                            alComponents.Add(op)
                            OpportunityProductRelationship.Add(op, oOpportunity)
                        Next
                    Next

                    onRetrieveDataComplete(Me, New EventArgs)
                    Return alComponents
                End If
            End If

            ' Reached only when the base returned no opportunity list; the map has already been
            ' cleared by then.
            onRetrieveDataComplete(Me, New EventArgs)
            Return New ArrayList
        End Get
        Set(ByVal value As System.Collections.ICollection)
            MyBase.Components = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves a product to its opportunity from the map filled by Components. A Hashtable miss
    ''' yields Nothing, and the opportunity is then fetched by the product's OpportunityID,
    ''' returning the first match or Nothing if none is found. The fetched opportunity is not added
    ''' to the map.
    ''' </summary>
    Public Function GetOpportunity(ByVal Product As OpportunityProduct) As Opportunity
        Dim oOpportunity As Opportunity = OpportunityProductRelationship(Product)
        If oOpportunity Is Nothing Then
            Dim ol As OpportunityList = Globals.ACTApp.Opportunities.GetOpportunities(New Guid() {Product.OpportunityID}, Nothing)
            If ol.Count >= 1 Then
                Return ol(0)
            End If

            Return Nothing
        Else
            Return oOpportunity
        End If
    End Function

    ''' <summary>
    ''' Turns selected list items into their parent opportunities, so actions applied to a selection
    ''' work on opportunities. Items without a Tag are skipped, and a product whose opportunity
    ''' cannot be found adds Nothing to the result.
    ''' </summary>
    Protected Overrides Function GetSelectedComponents(ByVal SelectedObjects As System.Collections.ICollection) As System.Collections.ArrayList
        Dim alResults As New ArrayList
        For Each lvi As ListViewItem In SelectedObjects
            If lvi.Tag IsNot Nothing Then
                alResults.Add(GetOpportunity(lvi.Tag))
            End If
        Next
        Return alResults
    End Function

    ''' <summary>
    ''' Despite the parameter name, the argument is treated as a product and resolved through
    ''' GetOpportunity before the opportunity is shown; nothing happens without the Act! UI.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Opportunity As Object)
        If Globals.ACTUI IsNot Nothing Then
            Globals.ACTUI.UIOpportunityManager.ShowOpportunity(GetOpportunity(Opportunity))
        End If
    End Sub

    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            ' No KPIs are offered for products.
            Dim newList As New List(Of KPI)

            Return newList

        End Get
    End Property

#End Region

End Class
