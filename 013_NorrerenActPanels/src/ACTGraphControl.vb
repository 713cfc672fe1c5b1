' Provides the "Graph" display style for ACT panels. It decides which panels may use it, rebuilds
' saved fields from XML, and orders opportunity Stage groups and categories by stage number.
' IsDisplayStyleAllowed screens panels by their component type. DeserializeField rebuilds a field
' as an ACT or SQL field, tied to the parent panel's component when there is one and to this
' control's own component otherwise. GroupSort and CategorySort pass the nested StageSort comparer
' to ArrayList.Sort only for the Opportunity "Stage" field, and leave every other field to the
' base sort.
Imports Act.Framework
Imports Act.Framework.Opportunities
Imports Norreren.QueryFramework
Imports Act.Framework.Interfaces
Imports System.Xml
Imports Act.Shared
Imports Act.Framework.Contacts
Imports System.Data.OleDb

Partial Public Class ACTGraphControl
    Inherits GraphControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "Graph"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "ACTGraph"
        End Get
    End Property

    ''' <summary>
    ''' The Component is cast to BaseACTComponent, so a component of another type throws
    ''' InvalidCastException, and a missing component throws NullReferenceException when
    ''' ComponentType is read.
    ''' </summary>
    Public ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return CType(Me.Component, BaseACTComponent).ComponentType
        End Get
    End Property

    ''Shouldn't allow contact detail components and calendar type components
    Public Overrides Function IsDisplayStyleAllowed(Panel As BasePanel) As Boolean
        ' Because AndAlso short-circuits, the casts to BaseACTComponent run only after the
        ' component is known to be non-null and of panel type "ACT Panel". Contact detail,
        ' calendar and custom OLEDB query components are then refused.
        If Globals.IsVersionAllowed AndAlso Panel.Component IsNot Nothing AndAlso Panel.Component.PanelType = "ACT Panel" _
            AndAlso CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.ContactDetails AndAlso _
            CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.ACTCalendar AndAlso _
            CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.CustomOLEDBQuery Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' An empty element yields Nothing. Otherwise the reader is moved forward to the first
    ''' ACTFieldDescriptor or SQLFieldDescriptor node, and that node is handed to the matching
    ''' deserializer.
    ''' </summary>
    Protected Overrides Function DeserializeField(reader As System.Xml.XmlReader) As IField
        If Not reader.IsEmptyElement Then
            ' The loop leaves the reader on the descriptor element itself, which is where
            ' ACTField.Deserialize and OLEDBField.DeserializeField begin reading.
            While reader.LocalName <> "ACTFieldDescriptor" AndAlso reader.LocalName <> "SQLFieldDescriptor"
                reader.Read()
            End While

            Dim Field As IField = Nothing
            'deserializes in either sqlField or normal ACT field based on the Panel component type.

            'if it is not working check PanelTypes class for the proper "type"
            If Me.ParentPanel IsNot Nothing Then
                'Try given parent panel
                If reader.LocalName = "ACTFieldDescriptor" Then
                    ' The component type comes from this control's own Component, while the parent
                    ' panel's component is passed as the owner of the field.
                    Field = ACTField.Deserialize(reader, Me.ComponentType, Me.ParentPanel.Component)

                ElseIf reader.LocalName = "SQLFieldDescriptor" Then
                    Field = OLEDBField.DeserializeField(reader, CType(Me.ParentPanel.Component, BaseACTComponent))
                End If
            Else
                'Unable to find parent panel/component. Either way try to find the fields
                'First try any ACT field without its component.
                If reader.LocalName = "ACTFieldDescriptor" AndAlso Me.Component IsNot Nothing Then
                    ' Me.Component is required here only so that ComponentType can be read. The
                    ' field is built with no owning component.
                    Field = ACTField.Deserialize(reader, Me.ComponentType, Nothing)
                End If
            End If

            'Try the component directly if no parent panel
            If Me.ParentPanel Is Nothing AndAlso Me.Component IsNot Nothing Then
                ' This block runs only when no parent panel was used, so a field found here
                ' replaces one found without its component. LocalName is tested again on whatever node the reader is
                ' now on.
                If reader.LocalName = "ACTFieldDescriptor" Then
                    Field = ACTField.Deserialize(reader, Me.ComponentType, Me.Component)
                ElseIf reader.LocalName = "SQLFieldDescriptor" Then
                    Field = OLEDBField.DeserializeField(reader, CType(Me.Component, BaseACTComponent))
                End If
            End If

            ' Field stays Nothing when neither branch matched the descriptor kind, for example a
            ' SQL descriptor with a parent panel present but no matching path.
            Return Field
        End If

        Return Nothing
    End Function

    Protected Overrides Sub GroupSort(list As System.Collections.ArrayList)
        ' Stage values would otherwise sort by the base rule. Sorting them by stage number keeps
        ' pipeline order, such as Lead before Qualified.
        If GroupField IsNot Nothing AndAlso GroupField.Table = "Opportunity" AndAlso GroupField.DisplayName = "Stage" Then
            list.Sort(New StageSort(Component, GroupField, SortOrder.Ascending))
        Else
            MyBase.GroupSort(list)
        End If
    End Sub

    Protected Overrides Sub CategorySort(list As System.Collections.ArrayList)
        If CategoryField IsNot Nothing AndAlso CategoryField.Table = "Opportunity" AndAlso CategoryField.DisplayName = "Stage" Then
            list.Sort(New StageSort(Component, CategoryField, SortOrder.Ascending))
        Else
            MyBase.CategorySort(list)
        End If
    End Sub

    ''' <summary>
    ''' Compares two stage names by the Number of the ACT opportunity stage that carries each name.
    ''' </summary>
    Public Class StageSort
        Implements IComparer

        ''' <summary>
        ''' The SortOrder is stored as an Integer and cast back to SortOrder by the property.
        ''' </summary>
        Dim _SortOrder As Integer
        Dim _Field As IField
        Dim _Component As IDataComponent

        Public Sub New(Component As IDataComponent, Field As IField, SortOrder As SortOrder)
            _SortOrder = SortOrder
            _Component = Component
            _Field = Field
        End Sub

        Public ReadOnly Property SortOrder As SortOrder
            Get
                Return CType(_SortOrder, SortOrder)
            End Get
        End Property

        Protected ReadOnly Property Component As IDataComponent
            Get
                Return _Component
            End Get
        End Property

        Protected ReadOnly Property Field As IField
            Get
                Return _Field
            End Get
        End Property


        Public Overridable Function Compare(ByVal First As Object, ByVal Second As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim _FirstNum As Integer = 0
            Dim _SecondNum As Integer = 0
            ' Every stage of every process is scanned, and the name match ignores case. A later
            ' match overwrites an earlier one, so a name found in two processes takes its number
            ' from the last process. A name that matches no stage keeps 0 and sorts before
            ' numbered stages. For example, with Lead=1 and Qualified=2, Compare("qualified",
            ' "Lead") compares 2 with 1 and returns 1.
            For Each _process As Act.Framework.Opportunities.Process In Globals.ACTApp.StageManager.Processes
                For Each _stage As Act.Framework.Opportunities.Stage In _process.Stages
                    If _stage.Name.ToLower = First.ToString.ToLower Then
                        _FirstNum = _stage.Number
                    End If

                    If _stage.Name.ToLower = Second.ToString.ToLower Then
                        _SecondNum = _stage.Number
                    End If
                Next
            Next

            Return CompareNum(_FirstNum, _SecondNum)
        End Function

        ''' <summary>
        ''' The Integer stage numbers widen to Double. The result is -1, 0 or 1 for ordinary
        ''' numbers.
        ''' </summary>
        Protected Function CompareNum(x As Double, y As Double) As Integer
            If x < y Then
                Return -1
            ElseIf x = y Then
                Return 0
            ElseIf x > y Then
                Return 1
            End If
        End Function

        ''' <summary>
        ''' Reverses the sign of a comparison result of 1 or -1. A result of 0, or any other value,
        ''' is returned unchanged.
        ''' </summary>
        Protected Function Flip(Num As Integer) As Integer
            If Num = 1 Then
                Num = -1
            ElseIf Num = -1 Then
                Num = 1
            End If
            Return Num
        End Function

    End Class

End Class
