' Provides the shared base for the field controls placed on a layout, holding either a Field or a
' Relationship together with the layout item and the entity record being shown. Subclasses
' override the virtual members (InputControl, Label, TotalWidth, TotalHeight, FieldBackColor,
' RefreshValue, CleanUp) and report user activity upward through the public On* methods, which
' re-raise the class events. SetError and ClearError keep the HasError flag and the ErrorProvider
' in step and announce each change with a resize and an error event. FieldType sorts the bound
' field into a FieldTypes value with a fixed order of checks.
Imports Act.Framework.MetaData.Column
Imports Act.Framework.MetaData

Public Class BaseFieldControl
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

    Public Event Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event Resized(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ExitField(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ErrorRaised(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ErrorCleared(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _Field As Field
    Private _Relationship As Relationship
    Private _ControlItem As Layout.ControlItem
    Private _CustomEntity As Act.Framework.CustomEntities.CustomSubEntity

    ''' <summary>
    ''' Protected so subclasses can set it directly; the MetadataManager property reads it and falls
    ''' back to the screen's manager when it is left unset.
    ''' </summary>
    Protected _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Created by subclasses, not here; CleanUp disposes it, so a subclass must assign it before
    ''' CleanUp is called.
    ''' </summary>
    Protected CtrlActivator As CtrlActivator

    ''' <summary>
    ''' Changed only through SetError and ClearError, which also raise the matching events.
    ''' </summary>
    Private _HasError As Boolean

    Public Enum FieldTypes
        Text
        Lookup
        Memo
        Checkbox
        Contact
        Company
        RecordManager
        Group
        StaticPicture
        Activity
        Opportunity
        History
    End Enum


#End Region '/ Variables

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A control is built for either a Field or a Relationship; the other member stays Nothing, so
    ''' FieldType returns Text for relationship controls.
    ''' </summary>
    Public Sub New(ByVal Field As Field, ByVal ControlItem As Layout.ControlItem, ByVal CustomEntity As Act.Framework.CustomEntities.CustomSubEntity)
        InitializeComponent()
        _Field = Field
        _CustomEntity = CustomEntity
        _ControlItem = ControlItem
    End Sub

    Public Sub New(ByVal Relationship As Relationship, ByVal ControlItem As Layout.ControlItem, ByVal CustomEntity As Act.Framework.CustomEntities.CustomSubEntity)
        InitializeComponent()
        _Relationship = Relationship
        _CustomEntity = CustomEntity
        _ControlItem = ControlItem
    End Sub

#End Region '/ Constructors

#Region "Functions"

    Public Property MetadataManager() As MetaDataManager
        Get
            ' With no manager set, this reaches through ControlItem.Screen, so ControlItem must
            ' already be assigned at that point.
            If _MetadataManager Is Nothing Then
                Return ControlItem.Screen.MetadataManager
            Else
                Return _MetadataManager
            End If
        End Get
        Set(ByVal Value As MetaDataManager)
            _MetadataManager = Value
        End Set
    End Property

    Public Overridable Sub CleanUp()
        CtrlActivator.Dispose()
    End Sub

#End Region '/ Functions

#Region "Properties"

    Public ReadOnly Property Field() As Field
        Get
            Return _Field
        End Get
    End Property

    Public ReadOnly Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
    End Property

    Public Overridable Property ControlItem() As Layout.ControlItem
        Get
            Return _ControlItem
        End Get
        Set(ByVal Value As Layout.ControlItem)
            _ControlItem = Value
        End Set
    End Property

    Public Property CustomEntity() As Act.Framework.CustomEntities.CustomSubEntity
        Get
            Return _CustomEntity
        End Get
        Set(ByVal value As Act.Framework.CustomEntities.CustomSubEntity)
            _CustomEntity = value
        End Set
    End Property


    ''' <summary>
    ''' Order matters because a field can pass several tests: an activity field wins over
    ''' everything, and the named field-type checks run before the lookup, memo and boolean tests.
    ''' For example, a field that is both a lookup and of type "Contact" returns Contact, not
    ''' Lookup.
    ''' </summary>
    Public ReadOnly Property FieldType() As FieldTypes
        Get
            If Not Me.Field Is Nothing Then
                If Me.Field.IsActivityField Then Return FieldTypes.Activity

                If Me.Field.IsFieldType("Opportunity") Then Return FieldTypes.Opportunity

                If Me.Field.IsFieldType("Contact") Then Return FieldTypes.Contact
                If Me.Field.IsFieldType("Company") Then Return FieldTypes.Company
                If Me.Field.IsFieldType("Group") Then Return FieldTypes.Group

                If Me.Field.IsLookupField Then Return FieldTypes.Lookup
                If Me.Field.IsMemoField Then Return FieldTypes.Memo
                If Me.Field.IsBooleanField Then Return FieldTypes.Checkbox

                ' Matched on the exact display text, so a renamed or differently-cased display
                ' name falls through to the later checks.
                If Me.Field.DisplayName = "Record Manager" Then Return FieldTypes.RecordManager

                ' These broader checks only catch Contact, Company, Group and Opportunity fields
                ' that the named IsFieldType tests above did not already match.
                If Me.Field.IsContactField Then Return FieldTypes.Contact
                If Me.Field.IsCompanyField Then Return FieldTypes.Company
                If Me.Field.IsGroupField Then Return FieldTypes.Group

                If Me.Field.IsOpportunityField Then Return FieldTypes.Opportunity

                Return FieldTypes.Text

            Else
                Return FieldTypes.Text
            End If
        End Get
    End Property

#End Region '/ Properties

#Region "Public Subs"

    Public Sub OnClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Clicked(sender, e)
    End Sub

    Public Sub OnMouseMoved(ByVal sender As Object, ByVal e As System.EventArgs)
        ' DirectCast throws InvalidCastException if e is not a MouseEventArgs, so callers must
        ' pass mouse event data.
        RaiseEvent MouseMoved(sender, DirectCast(e, System.Windows.Forms.MouseEventArgs))
    End Sub

    Public Sub OnResized(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Resized(sender, e)
    End Sub

    Public Sub OnExitField(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ExitField(sender, e)
    End Sub

#End Region '/ Public Subs

#Region "Public Virtual"

    Public Overridable ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable Property LabelText() As String
        Get
            If Not Label Is Nothing Then Return Label.Text Else Return ""
        End Get
        Set(ByVal Value As String)
            If Not Label Is Nothing Then Label.Text = Value
        End Set
    End Property

    Public Overridable Property LabelWidth() As Integer
        Get
            ' With no label, width reads as 100, and setting it does nothing.
            If Not Label Is Nothing Then Return Label.Width Else Return 100
        End Get
        Set(ByVal Value As Integer)
            If Not Label Is Nothing Then Label.Width = Value
        End Set
    End Property

    Public Overridable ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property TotalWidth() As Integer
        Get
            Return Constants.DEFAULTFIELDCONTROLWIDTH
        End Get
    End Property

    Public Overridable ReadOnly Property TotalHeight() As Integer
        Get
            ' Uses the input control's height when a subclass supplies one, otherwise the default
            ' height constant.
            If Not InputControl Is Nothing Then Return InputControl.Height Else Return Constants.DEFAULTFIELDCONTROLHEIGHT
        End Get
    End Property

    Public Overridable Property FieldBackColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal value As System.Drawing.Color)

        End Set
    End Property

    Public Overridable Sub ValidateMe()

    End Sub

    ''' <summary>
    ''' Subclasses that override this should call it so the CustomEntity property points at the new
    ''' record before they read values from it.
    ''' </summary>
    Public Overridable Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)
        CustomEntity = CSE
    End Sub

#End Region '/ Public Virtual

    ''' <summary>
    ''' The flag is set before the events are raised, so handlers of Resized and ErrorRaised already
    ''' see HasError as True; the message is attached to the given control last.
    ''' </summary>
    Public Sub SetError(ByVal control As Control, ByVal Message As String)
        _HasError = True
        OnResized(Me, New EventArgs)
        RaiseEvent ErrorRaised(Me, New EventArgs)
        ErrorProvider.SetError(control, Message)
    End Sub

    Public Sub ClearError()
        _HasError = False
        OnResized(Me, New EventArgs)
        RaiseEvent ErrorCleared(Me, New EventArgs)
        ' ErrorProvider.Clear removes the error from every control on this provider, not only the
        ' one passed to SetError.
        ErrorProvider.Clear()
    End Sub

    Public ReadOnly Property HasError() As Boolean
        Get
            Return _HasError
        End Get
    End Property

End Class
