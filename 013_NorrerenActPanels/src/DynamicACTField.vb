''' <summary>
''' A field whose value comes from a caller-supplied delegate instead of stored data. The
''' constructors record the name, display name, type flags and delegate, and hand the descriptor and
''' table to ACTField with the Dynamic type. Reading the default Value property first resolves the
''' record's sub-component through ACTComponentController.GetSubComponent, then invokes the delegate
''' with the field's Name and that sub-component.
''' </summary>
Public Class DynamicACTField
    Inherits ACTField

    ''' <summary>
    ''' Receives the field's Name and the resolved sub-component; its result becomes the field
    ''' value.
    ''' </summary>
    Public Delegate Function dValue(ByVal Name As String, ByVal Obj As Object) As Object

    Private _dValue As dValue
    Private _DisplayName As String
    Private _Name As String
    Private _IsDate As Boolean
    Private _IsNumeric As Boolean
    Private _DataType As IField.DataTypes

    Public Sub New(ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Table As Globals.ComponentTypes, ByVal Name As String, ByVal DisplayName As String, ByVal ValueMethod As dValue)
        ' The short form makes a text field that is neither a date nor numeric.
        Me.New(FieldDescriptor, Table, Name, DisplayName, ValueMethod, False, False, IField.DataTypes.Text)
    End Sub

    Public Sub New(ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Table As Globals.ComponentTypes, ByVal Name As String, ByVal DisplayName As String, ByVal ValueMethod As dValue, Optional ByVal IsDate As Boolean = False, Optional ByVal IsNumeric As Boolean = False, Optional ByVal DataType As IField.DataTypes = IField.DataTypes.Text)
        MyBase.New(FieldDescriptor, Table, ACTField.Type.Dynamic, Table.ToString())
        _Name = Name
        _DisplayName = DisplayName
        _dValue = ValueMethod
        _IsDate = IsDate
        _IsNumeric = IsNumeric
        _DataType = DataType
    End Sub

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Public Overrides ReadOnly Property IsDate() As Boolean
        Get
            Return _IsDate
        End Get
    End Property

    Public Overrides ReadOnly Property IsNumeric() As Boolean
        Get
            Return _IsNumeric
        End Get
    End Property

    Public Overrides ReadOnly Property DataType() As IField.DataTypes
        Get
            Return _DataType
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string instead of Nothing when no delegate is set, when no sub-component is
    ''' found, or when resolution or the delegate throws. Only the exception case is logged, so
    ''' callers cannot tell a missing record from a genuinely empty value.
    ''' </summary>
    Default Public Overrides ReadOnly Property Value(ByVal Obj As Object) As Object
        Get
            Try
                If _dValue IsNot Nothing Then
                    Dim SubComponent As Object = ACTComponentController.GetSubComponent(Me, Obj, _Table, Table, FieldDescriptor)
                    If SubComponent IsNot Nothing Then
                        Return _dValue.Invoke(Name, SubComponent)
                    End If
                    Return ""
                End If
                Return ""
            Catch ex As Exception
                Logging.WriteToLog("There was an error in a delegate method with a virtual act field.", Logging.DiagnosticLevel.ErrorLog, ex)
                Return ""
            End Try
        End Get
    End Property

End Class
