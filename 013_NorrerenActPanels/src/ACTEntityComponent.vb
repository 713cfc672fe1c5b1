' Holds the date range, group and user selection shared by entity-based components, and writes
' them to XML and reads them back. Serialize emits an ACTComponent element whose General child
' carries the raw date texts, the group ID, the date field's own XML and a Users list, and then
' hands off to InnerSerialize. Deserialize walks the same layout in the same order and expects the
' reader to rest on the ACTComponent element. Date texts are stored unformatted and only turned
' into dates when read with Formatted True, so relative ranges such as the defaults survive a
' save. User names are resolved against the running application on every read.
Imports Norreren.QueryFramework
Imports Norreren.Globals
Imports Act.Framework
Imports TeldaFen
Imports Act.Shared.Collections

Imports Act.UI
Imports Act.Framework.Synchronization
Imports Act.Shared.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Norreren.SharedViews
Imports Act.Framework.Groups


Public MustInherit Class ACTEntityComponent
    Inherits BaseACTComponent

    ''' <summary>
    ''' Backing store for the date field. Deserialize and SetDateField write it, while the abstract
    ''' DateField property decides what callers see.
    ''' </summary>
    Protected _DateField As ACTField
    ''' <summary>
    ''' Raw range text as entered or loaded, trimmed only when read. An unset value is replaced by
    ''' the default on the first read and kept.
    ''' </summary>
    Private _DateTo As String
    Private _DateFrom As String
    Private _GroupID As String
    ''' <summary>
    ''' FilterCriteria converts this list, so it must be assigned before that property is read.
    ''' </summary>
    Protected _FilterCriteria As ArrayList
    ''' <summary>
    ''' Names as stored. The UserNames getter filters and maps them, so this array can hold entries
    ''' that no longer match any user.
    ''' </summary>
    Private _UserNames() As String

    Public MustOverride ReadOnly Property DateField() As ACTField
    
#Region " IDataComponent Implementation "

#Region " Print "

    ''' <summary>
    ''' Entity components report False here unless a subclass overrides it again.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Draws one centred line with the unformatted range, for example ": From Last 30 Days - To
    ''' Next 30 Days" after the field name when the defaults apply. It then moves the print position
    ''' down by the text height plus 10 so the next block starts below it. With no date field the
    ''' text is empty, but the 10-unit gap is still added.
    ''' </summary>
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean

        'Draw Object Properties String
        Dim objectProperties As String = ""
        If DateField IsNot Nothing Then
            objectProperties = DateField.DisplayName & ": From " & DateFrom(False) & " - To " & DateTo(False)
        End If

        Dim objectPropertiesFormat As New StringFormat
        objectPropertiesFormat.Alignment = StringAlignment.Center

        pa.Graphics.DrawString(objectProperties, pa.PrintOptions.TextFont, Brushes.Black, New RectangleF(e.MarginBounds.Left, pa.PrintPosition, e.MarginBounds.Width, pa.Graphics.MeasureString(objectProperties, pa.PrintOptions.TextFont).Height), objectPropertiesFormat)
        pa.PrintPosition += pa.Graphics.MeasureString(objectProperties, pa.PrintOptions.TextFont).Height

        pa.PrintPosition += 10

        Return False
    End Function


#End Region

#Region " Data Operations "

    ''' <summary>
    ''' Element nesting matters here. Deserialize reads General's attributes first, then whatever
    ''' DateField.Serialize wrote, then Users, and stops at General's end tag.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        'Opening the area for this Layout 
        xw.WriteStartElement("ACTComponent") 'Open Layout element, and write out attribute for Type and ID
        xw.WriteAttributeString("Type", CInt(ComponentType()))
        'Write out base properties
        xw.WriteStartElement("General")

        'Save the date range options.
        xw.WriteAttributeString("DateFrom", DateFrom(False))
        xw.WriteAttributeString("DateTo", DateTo(False))
        xw.WriteAttributeString("GroupID", Me.GroupID)

        If DateField IsNot Nothing Then
            DateField.Serialize(xw)
        End If

        xw.WriteStartElement("Users")
        ' UserNames never yields an empty array, so at least one User element is written. These
        ' are display names, and on reload they are passed to GetUserByName.
        For Each User As String In UserNames
            xw.WriteStartElement("User")
            xw.WriteAttributeString("Name", User)
            xw.WriteEndElement()
        Next
        xw.WriteEndElement()

        xw.WriteEndElement()

        'Call slave serialize in overriden classes of this layout
        Me.InnerSerialize(xw)
        xw.WriteEndElement() 'Close Layout
    End Sub
    ''' <summary>
    ''' Expects the reader on the ACTComponent start element, which is where Clone leaves it. On any
    ''' other node the whole body is skipped, including InnerDeserialize.
    ''' </summary>
    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
        If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "ACTComponent" Then

            reader.ReadToFollowing("General")
            If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.Name = "General" Then

                'Restore the date range options.
                DateFrom = reader("DateFrom")
                DateTo = reader("DateTo")
                GroupID = reader("GroupID")

                ' Only components that already report a date field read one here. The result
                ' replaces the backing field and consumes the field's XML before the loop below
                ' runs.
                If DateField IsNot Nothing Then
                    _DateField = ACTField.Deserialize(reader, Globals.ComponentTypes.NONE, Me)
                End If

                ' Advances node by node until General's end tag. Elements other than Users are
                ' stepped over, and a Users block is read up to its own end tag, collecting each
                ' User's Name attribute.
                Do
                    reader.Read()
                    If reader.NodeType = Xml.XmlNodeType.Element Then

                        Select Case reader.LocalName
                            Case "Users"
                                Dim users As New ArrayList
                                Do
                                    reader.Read()
                                    If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "User" Then
                                        users.Add(reader("Name"))
                                    End If
                                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Users"
                                UserNames = CType(users.ToArray(GetType(String)), String())
                        End Select

                    End If
                Loop Until reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "General"
                ' Steps past General's end tag so InnerDeserialize starts on the next node.
                reader.Read()
            End If

            'Read Inherited Objects information
            Me.InnerDeserialize(reader)

        End If
    End Sub

    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        'This data corresponds to the individual component, and not to the entity-relationship tree.
    End Sub

    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)

    End Sub

#End Region

#End Region

#Region " Class Overridables "

    'Date Range Properties
    Public Overridable ReadOnly Property DateFieldDescriptorName() As String
        Get
            ' Throws NullReferenceException when DateField is Nothing, so callers that allow a
            ' missing field must check first.
            Return DateField.DisplayName
        End Get
    End Property
    Friend Sub SetDateField(ByVal Field As ACTField)
        _DateField = Field
    End Sub
#End Region

#Region " Class Methods "

    'Date Range Properties

    Protected Overridable ReadOnly Property DefaultDateTo() As String
        Get
            Return "Next 30 Days"
        End Get
    End Property

    ''' <summary>
    ''' The parameterless forms go through the Formatted True overload. Reading plain DateTo
    ''' therefore returns the converted value, while setting it stores the text unchanged.
    ''' </summary>
    Public Overridable Property DateTo() As String
        Get
            Return DateTo(True)
        End Get
        Set(ByVal Value As String)
            DateTo(True) = Value
        End Set
    End Property

    Public Overridable Property DateTo(ByVal Formatted As Boolean) As String
        Get
            ' An unset value becomes the default and is kept, because VB compares Nothing as equal
            ' to an empty string. For example, a fresh component reads Next 30 Days.
            If _DateTo = "" Then _DateTo = DefaultDateTo()
            If Formatted Then
                ' Unlike DateFrom, this call passes False as the second argument of
                ' GetDateFromString.
                Return Globals.GetDateFromString(Trim(_DateTo), False)
            Else
                Return Trim(_DateTo)
            End If
        End Get
        Set(ByVal Value As String)
            _DateTo = Value
        End Set
    End Property

    Protected Overridable ReadOnly Property DefaultDateFrom() As String
        Get
            Return "Last 30 Days"
        End Get
    End Property

    Public Overridable Property DateFrom() As String
        Get
            Return DateFrom(True)
        End Get
        Set(ByVal Value As String)
            DateFrom(True) = Value
        End Set
    End Property

    Public Overridable Property DateFrom(ByVal Formatted As Boolean) As String
        Get
            If _DateFrom = "" Then _DateFrom = DefaultDateFrom()
            If Formatted Then
                Return Globals.GetDateFromString(Trim(_DateFrom))
            Else
                Return Trim(_DateFrom)
            End If
        End Get
        Set(ByVal Value As String)
            _DateFrom = Value
        End Set
    End Property

    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal value As String)
            _GroupID = value
        End Set
    End Property

    Public Overridable ReadOnly Property Group() As Act.Framework.Groups.Group
        Get
            ' GroupID must hold GUID text, or New Guid raises FormatException. An ID whose group
            ' is not found returns Nothing instead.
            If GroupID <> "" Then
                If Globals.ACTApp.Groups.GetGroupsByID(, _
                    New Guid() {New Guid(GroupID)}).Count > 0 Then

                    Return Globals.ACTApp.Groups.GetGroupsByID(, _
                    New Guid() {New Guid(GroupID)})(0)
                Else
                    Return Nothing
                End If

            Else
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' Each element of _FilterCriteria must be an IFilterCriteria, or the array conversion throws
    ''' InvalidCastException.
    ''' </summary>
    Public Overridable ReadOnly Property FilterCriteria() As Act.Framework.IFilterCriteria()
        Get
            Return CType(_FilterCriteria.ToArray(GetType(Act.Framework.IFilterCriteria)), Act.Framework.IFilterCriteria())
        End Get
    End Property

    ''' <summary>
    ''' In a manager edition, stored names are looked up and unresolved ones dropped, with the
    ''' current user as fallback when none remain. For example, {"Ann", "Gone"} with only Ann known
    ''' gives Ann's display name. In other editions the stored list is ignored and only the current
    ''' user is returned, so the result is never empty.
    ''' </summary>
    Public Property UserNames() As String()
        Get
            Dim names As New ArrayList
            If IsManagerEdition() Then
                If _UserNames IsNot Nothing Then
                    For Each Str As String In _UserNames
                        Dim u As Act.Framework.Users.User = GetUserByName(Str)
                        If u IsNot Nothing Then
                            names.Add(u.DisplayName)
                        End If
                    Next
                End If

                If names.Count = 0 Then
                    names.Add(ACTApp.CurrentUser.DisplayName)
                End If
                Return CType(names.ToArray(GetType(String)), String())
            Else
                names.Add(ACTApp.CurrentUser.DisplayName)
                Return CType(names.ToArray(GetType(String)), String())

            End If
        End Get
        Set(ByVal value As String())
            _UserNames = value
        End Set
    End Property
    ''' <summary>
    ''' Resolves UserNames back to user objects. That list already falls back to the current user,
    ''' so the fallback here only applies when a name fails this second lookup.
    ''' </summary>
    Public ReadOnly Property Users() As Act.Framework.Users.User()
        Get
            Dim userList As New ArrayList
            For Each str As String In UserNames
                Dim u As Act.Framework.Users.User = GetUserByName(str)
                If u IsNot Nothing Then
                    userList.Add(u)
                End If
            Next
            If userList.Count = 0 Then
                userList.Add(ACTApp.CurrentUser)
            End If
            Return CType(userList.ToArray(GetType(Act.Framework.Users.User)), Act.Framework.Users.User())
        End Get
    End Property
    ''' <summary>
    ''' Matches against the resolved list, so in a non-manager edition only the current user's
    ''' display name returns True.
    ''' </summary>
    Public Function IsUserInList(ByVal DisplayName As String) As Boolean
        For Each Str As String In UserNames
            If Str = DisplayName Then Return True
        Next
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Reports True, replacing the base default of False.
    ''' </summary>
    Public Overrides ReadOnly Property UsesDateFields As Boolean
        Get
            Return True
        End Get
    End Property

End Class
