' Provides a base user control for display styles: each overridable member has an empty or default
' body for subclasses to replace, and the class itself supplies the XML plumbing. Serialize and
' Deserialize only forward to InnerSerialize and InnerDeserialize, so a subclass defines its saved
' state by overriding that pair. SerializeToString, DeserializeFromString and Clone wrap the pair
' with an indented XmlWriter over a StringBuilder and an XmlReader over the resulting text. Clone
' therefore copies whatever the subclass writes, plus the Component reference.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class BaseDisplayStyle
    Inherits System.Windows.Forms.UserControl
    Implements IDisplayType

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

    Public Overridable ReadOnly Property StyleName() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property StyleType() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        Return True
    End Function

    Private _Component As IDataComponent
    Public Overridable Property Component() As IDataComponent
        Get
            Return _Component
        End Get
        Set(ByVal Value As IDataComponent)
            _Component = Value
        End Set
    End Property
    ''' <summary>
    ''' Walks three levels up the control tree to find the hosting panel. A non-panel ancestor makes
    ''' DirectCast throw, and the Catch turns that into Nothing.
    ''' </summary>
    Protected ReadOnly Property ParentPanel() As BasePanel
        Get
            Try
                If Not Me.Parent Is Nothing AndAlso Not Me.Parent.Parent Is Nothing Then
                    ' If the third-level parent is Nothing, DirectCast yields Nothing instead of
                    ' throwing.
                    Return DirectCast(Me.Parent.Parent.Parent, BasePanel)
                Else
                    Return Nothing
                End If
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public Overridable Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
    End Sub
    Public Sub Serialize(ByRef xw As XmlWriter)
        InnerSerialize(xw)
    End Sub
    Public Sub Deserialize(ByVal reader As XmlReader)
        InnerDeserialize(reader)
    End Sub
    Protected Overridable Sub InnerSerialize(ByRef xw As XmlWriter)

    End Sub
    Protected Overridable Sub InnerDeserialize(ByVal reader As XmlReader)

    End Sub

    Public Overridable Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Return False
    End Function
    Public Overridable Sub Close()

    End Sub

    ''' <summary>
    ''' The tab-indented, vbNewLine-separated settings here match Clone, so both produce the same
    ''' text for the same state.
    ''' </summary>
    Public Overridable Function SerializeToString() As String

        Dim x As XmlWriterSettings = New XmlWriterSettings
        x.NewLineChars = vbNewLine
        x.Indent = True
        x.IndentChars = vbTab

        Dim BuildString As New StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(BuildString, x)
        Me.Serialize(xw)
        xw.Flush()
        ' The writer is closed before reading the builder so that all buffered output is in
        ' BuildString.
        xw.Close()
        Return BuildString.ToString()
    End Function
    Public Overridable Sub DeserializeFromString(ByVal XML As String)
        Dim x As XmlReaderSettings = New XmlReaderSettings

        Dim xr As XmlReader = XmlReader.Create(New StringReader(XML), x)
        ' The three Read calls step past the XML declaration and the line break the indenting
        ' writer emits after it. This leaves the reader on the first element, which suits text
        ' produced by SerializeToString.
        xr.Read()
        xr.Read()
        xr.Read()
        Me.Deserialize(xr)
    End Sub
    ''' <summary>
    ''' Round-trips the current state through XML into a fresh instance of the same runtime type.
    ''' </summary>
    Public Overridable Function Clone() As IDisplayType Implements IDisplayType.Clone
        Dim x As XmlWriterSettings = New XmlWriterSettings
        x.NewLineChars = vbNewLine
        x.Indent = True
        x.IndentChars = vbTab

        Dim BuildString As New StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(BuildString, x)
        Me.Serialize(xw)
        xw.Flush()
        ' Activator needs a public parameterless constructor on the concrete subclass. A type
        ' without one cannot be cloned.
        Dim Style As BaseDisplayStyle = DirectCast(Activator.CreateInstance(Me.GetType()), BaseDisplayStyle)
        ' Component is assigned by reference, so the clone and the original point at the same data
        ' component.
        Style.Component = Me.Component

        Dim v As XmlReaderSettings = New XmlReaderSettings

        Dim xr As XmlReader = XmlReader.Create(New StringReader(BuildString.ToString), v)
        ' The same three-Read skip as DeserializeFromString positions the reader on the first
        ' serialized element.
        xr.Read()
        xr.Read()
        xr.Read()
        Style.Deserialize(xr)

        Return Style
    End Function


End Class
