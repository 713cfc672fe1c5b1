Imports System.IO
Imports Act
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports Microsoft.Win32
Imports System.Threading
Imports Microsoft.Practices.Unity
Imports Microsoft.Practices.Composite.Events
Imports Microsoft.Practices.Composite
Imports Microsoft.Practices.Composite.Presentation.Commands
Imports Act.Framework.Managers.IntegrationManagers
Imports Act.Framework.Managers.ViewManagers
Imports Microsoft.Office.Interop

''' <summary>
''' Holds process-wide shared state for the plug-in: paths, feature masks, UI flags and helper
''' routines. Nothing here belongs to an instance, so every value is seen by all callers and stays
''' set until it is overwritten.
''' </summary>
Public Class Globals

#Region "Variables"

    ''' <summary>
    ''' Assigned only in Initialize, so it is Nothing until Initialize has run.
    ''' </summary>
    Public Shared ACTPlugin As ACTPlugin
    Public Shared LogFile As String
    Public Shared PersonalFile As String
    Public Shared ProgramFilesFolder As String
    Public Shared TemplateFolder As String
    ''' <summary>
    ''' Points to the Scripts folder under local, not roaming, application data.
    ''' CreateLocalAppDataFolders makes sure that folder exists before Initialize assigns this path.
    ''' </summary>
    Public Shared ScriptsFolder As String
    ''' <summary>
    ''' The three feature sets are bit masks built from Features and assigned in Initialize. To test
    ''' one feature, use And: FullFeatureSet And Features.Importing gives 32, which is nonzero, so
    ''' importing is enabled.
    ''' </summary>
    Public Shared FullFeatureSet As Globals.Features
    Public Shared ExpressFeatureSet As Globals.Features
    Public Shared LiteFeatureSet As Globals.Features
    ''' <summary>
    ''' Relative path under both the roaming and the local application data roots. The folder
    ''' creation routines create its first segment, the part before the backslash, as a separate
    ''' step.
    ''' </summary>
    Public Const UserSettingsFolder As String = "Norreren Group Inc\Norreren Designer"
    Public Shared DefaultPersonalSettings As String

#End Region

#Region "Events"

    ''' <summary>
    ''' Other classes cannot raise these shared events directly, because VB allows RaiseEvent only
    ''' inside the declaring class. OnEntityManagerClosed and OnEntityManagerOpening forward to
    ''' them.
    ''' </summary>
    Public Shared Event EntityManagerClosed(ByVal sender As Object, ByVal e As EventArgs)
    Public Shared Event EntityManagerOpening(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Enums"

    ''' <summary>
    ''' Each value is a distinct power of two, so several can be combined with Or into one mask
    ''' without overlap.
    ''' </summary>
    Public Enum Features
        Scripting = 1
        Unused = 2
        ListViews = 4
        MergeToWord = 8
        MoreThanOneTable = 16
        Importing = 32
    End Enum
    Public Enum FieldDescriptorTypes
        Contact
        Company
        Group
    End Enum
    ''' <summary>
    ''' Selects which Office ProgID OfficeIsInstalled looks up in the registry.
    ''' </summary>
    Public Enum MSApplications
        Word
        Access
        Excel
        Outlook
    End Enum

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Must run before the path fields are read, because they stay Nothing until it assigns them.
    ''' The log path is built from the current database name, so each database gets its own log file
    ''' in the roaming settings folder.
    ''' </summary>
    Public Shared Sub Initialize(Plugin As ACTPlugin, ByVal MetadataManager As MetaDataManager)
        'get log file
        LogFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\" & MetadataManager.ActFwk.CurrentDatabase & "-Log.txt"
        Log.Init()
        Log.WriteToLog("Loading primary variables", Log.DiagnosticLevel.InfoLog)

        ACTPlugin = Plugin
        ' 1 Or 4 Or 8 Or 16 Or 32 = 61, which is every flag except Unused. Express and Lite are
        ' both just ListViews (4), so they grant the same features.
        FullFeatureSet = Features.Scripting Or Features.ListViews Or Features.MergeToWord Or Features.MoreThanOneTable Or Features.Importing
        ExpressFeatureSet = Features.ListViews
        LiteFeatureSet = Features.ListViews

        'Create app data folders
        CreateAppDataFolders()

        'Create local app data folders
        CreateLocalAppDataFolders()

        'Get personal settings file
        If PersonalFile = "" Then
            ' This runs only while PersonalFile is still empty, so a value set earlier survives
            ' repeated Initialize calls. The shared per-database file is tried first.
            PersonalFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\" & MetadataManager.ActFwk.CurrentDatabase & "-Personal.xml"

            If Not File.Exists(PersonalFile) Then
                ' The per-user name is used whether or not this file exists. Spaces in the logon
                ' are replaced, so logon "Sales User" on database "Demo" gives
                ' "Demo-Sales_User-Personal.xml".
                PersonalFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\" & MetadataManager.ActFwk.CurrentDatabase & "-" & MetadataManager.ActFwk.CurrentUser.UserLogOn.Replace(" ", "_") & "-Personal.xml"
            End If
        End If

        'Define app folder
        Globals.ProgramFilesFolder = Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(GetType(Globals)).Location)

        'Define templates folder
        Dim tf As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The template folder lives under My Documents rather than application data. It is created
        ' here if missing, so callers can write templates without checking first.
        tf = tf & "\Norreren Designer\Templates"
        If Directory.Exists(tf) = False Then
            Directory.CreateDirectory(tf)
        End If
        Globals.TemplateFolder = tf

        'Define scripts folder
        ScriptsFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder & "\Scripts"

    End Sub


#Region "File and Folder Creations"

    ''' <summary>
    ''' Creates the roaming folder chain one level at a time: the first segment of
    ''' UserSettingsFolder, then the full settings folder, then its Scripts subfolder. Each step is
    ''' skipped when its folder already exists, so repeated calls change nothing.
    ''' </summary>
    Private Shared Sub CreateAppDataFolders()
        'create company folder in app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\") = False Then
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\", Log.DiagnosticLevel.InfoLog)
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\")
        End If

        'create norreren designer folder in app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder) = False Then
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder)
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder, Log.DiagnosticLevel.InfoLog)
        End If

        'create norreren designer scripts folder in app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\Scripts") = False Then
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\Scripts")
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & UserSettingsFolder & "\Scripts", Log.DiagnosticLevel.InfoLog)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same three-level chain as CreateAppDataFolders, but under the local, non-roaming
    ''' application data root. The Scripts folder created here is the one ScriptsFolder points to.
    ''' </summary>
    Private Shared Sub CreateLocalAppDataFolders()

        'create company folder in local app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\") = False Then
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\", Log.DiagnosticLevel.InfoLog)
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder.Split("\"c)(0) & "\")
        End If

        'create norreren designer folder in local app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder) = False Then
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder)
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder, Log.DiagnosticLevel.InfoLog)
        End If

        'create norreren designer scripts folder in local app data folder if it does not exist
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder & "\Scripts") = False Then
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder & "\Scripts")
            Log.WriteToLog("Creating environment folder: " & Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & UserSettingsFolder & "\Scripts", Log.DiagnosticLevel.InfoLog)
        End If
    End Sub

#End Region 'File and Folder Creations

#End Region

#Region "Shared Methods"

    Public Shared Sub StartHook()
    End Sub

    Public Shared Sub StopHook()
    End Sub

    ''' <summary>
    ''' Shows the dialog modally, so the caller is blocked until the user closes it.
    ''' </summary>
    Public Shared Sub FeatureNotAvailable()
        Dim lf As New TeldaFenLiteFeatureNotAvailable
        lf.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lets code outside this class raise the shared event. Handlers run synchronously on the
    ''' caller's thread before this method returns.
    ''' </summary>
    Public Shared Sub OnEntityManagerClosed(sender As Object, e As EventArgs)
        RaiseEvent EntityManagerClosed(sender, e)
    End Sub

    Public Shared Sub OnEntityManagerOpening(sender As Object, e As EventArgs)
        RaiseEvent EntityManagerOpening(sender, e)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' These are plain shared flags and properties with their defaults and no logic, so a change is
    ''' seen by every reader at once.
    ''' </summary>
    Public Shared ShowNavBarGroups As Boolean = True

    Public Shared Property ShowWelcomeScreen() As Boolean
        Get
            Return _ShowWelcomeScreen
        End Get
        Set(value As Boolean)
            _ShowWelcomeScreen = value
        End Set
    End Property
    Private Shared _ShowWelcomeScreen As Boolean = True

    Public Shared Property AllowSolutionPlace() As Boolean
        Get
            Return _AllowSolutionPlace
        End Get
        Set(value As Boolean)
            _AllowSolutionPlace = value
        End Set
    End Property
    Private Shared _AllowSolutionPlace As Boolean = True

    Public Shared DoNotSavePersonalSettings As Boolean = False

#End Region

#Region "Dynamic Links"

    ''' <summary>
    ''' A single shared list of sub-entities visible to the whole process. Nothing here clears it,
    ''' so entries persist until a caller removes them.
    ''' </summary>
    Public Shared LookupList As New List(Of CustomSubEntity)

#End Region

#Region "Updating"

    ''' <summary>
    ''' This property is set to show or hide the UPDATING FORM.
    ''' </summary>
    ''' <remarks>
    ''' Setting it to 'true' starts a thread that shows the UPDATING FORM; setting it back
    ''' to 'false' ends that thread's loop.
    ''' </remarks>
    Public Shared Property ShowUpdatingForm(Optional ByVal DisplayText As String = "") As Boolean
        Get
            Return _ShowUpdatingForm
        End Get
        Set(value As Boolean)
            ' Setting True starts a new background thread every time, even if one is already
            ' running. Setting False closes nothing directly; it only lets every running loop exit
            ' on its next poll. DisplayText is used only when the value is True.
            _ShowUpdatingForm = value

            If value = True Then
                Dim t As New Thread(New ParameterizedThreadStart(AddressOf tShowUpdatingForm))
                t.Start(DisplayText)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The field is public, so writing it directly changes the flag without starting a thread; only
    ''' the property setter shows the form.
    ''' </summary>
    Public Shared _ShowUpdatingForm As Boolean = False


    ''' <summary>
    ''' This is the loop that keeps the UPDATING FORM open when waiting on the database.
    ''' </summary>
    ''' <remarks>
    ''' We use this method on a seperate thread so we keep the UI active so the form keeps its style
    ''' and redraws on the screen and to allow us to run code in the form.
    ''' </remarks>
    Private Shared Sub tShowUpdatingForm(ByVal DisplayText As String)
        ' The form is created, shown and closed entirely on this worker thread, which owns it.
        Dim u As New Updating
        u.DisplayText = DisplayText
        u.TopMost = True
        u.Show()
        'loop until the main thread says we can close UPDATING FORM
        Do
            ' The shared flag is polled every 100 ms, so once it is set to False the form closes
            ' within about one interval.
            Thread.Sleep(100) 'we need a little sleep so we dont eat up the thread
            Application.DoEvents() 'need this so that the form keeps drawn on the screen
        Loop While ShowUpdatingForm = True
        u.Close()
        u.Dispose()
    End Sub

#End Region

#Region "Version"

    Public Shared ReadOnly Property Version() As String
        Get
            ' Returns the version of the assembly that contains Globals, in
            ' major.minor.build.revision form.
            Return System.Reflection.Assembly.GetAssembly(GetType(Globals)).GetName.Version.ToString
        End Get
    End Property


#End Region

#Region "Office Interop"

    ''' <summary>
    ''' The application counts as installed when its ProgID key exists under HKEY_CLASSES_ROOT. The
    ''' key is opened only to test that it exists and is closed right away. A security exception
    ''' while reading the registry is logged and reported as not installed.
    ''' </summary>
    Public Shared Function OfficeIsInstalled(ByVal App As MSApplications) As Boolean
        Try
            Dim progID As String = ""
            Select Case App
                Case MSApplications.Access
                    progID = "Access.Application"
                Case MSApplications.Excel
                    progID = "Excel.Application"
                Case MSApplications.Word
                    progID = "Word.Application"
                Case MSApplications.Outlook
                    progID = "Outlook.Application"
            End Select

            Dim cr As RegistryKey = Registry.ClassesRoot
            Dim v As RegistryKey = cr.OpenSubKey(progID)
            If Not (v Is Nothing) Then v.Close()
            Return Not (v Is Nothing)
        Catch ex As System.Security.SecurityException
            Log.WriteToLog("Could not access the ClassesRoot registry key for " & App.ToString, ex, Log.DiagnosticLevel.ErrorLog)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Convenience overloads that use a plain-text body and delegate to the full overload; this
    ''' first one also passes an empty attachment array.
    ''' </summary>
    Public Shared Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String, ByVal TimesRun As Integer) As Boolean
        Return SendEmailViaOutlook(ToEmail, Subject, Message, TimesRun, Outlook.OlBodyFormat.olFormatPlain, {})
    End Function
    Public Shared Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String, ByVal TimesRun As Integer, ByVal Attachments() As String) As Boolean
        Return SendEmailViaOutlook(ToEmail, Subject, Message, TimesRun, Outlook.OlBodyFormat.olFormatPlain, Attachments)
    End Function
    ''' <summary>
    ''' Returns False early, after a message box, when the registry shows no Outlook ProgID.
    ''' Otherwise it builds the mail and opens it for the user with Display instead of sending it,
    ''' so True means the draft was shown, not delivered. Any exception while building the mail is
    ''' logged and returns False.
    ''' </summary>
    Public Shared Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String, ByVal TimesRun As Integer, ByVal oBodyFormat As Outlook.OlBodyFormat, ByVal Attachments() As String) As Boolean
        If Not OfficeIsInstalled(MSApplications.Outlook) Then
            MsgBox("Microsoft Office is not installed.")
            Return False
        End If

        Try
            'Create Outlook email
            Dim o As New Outlook.Application
            Dim m As Outlook.MailItem = o.CreateItem(Outlook.OlItemType.olMailItem)
            m.BodyFormat = oBodyFormat
            m.To = ToEmail
            m.Subject = Subject
            m.Body = Message

            'Add attachments 
            For Each Attachment As String In Attachments
                ' Empty entries are skipped, so callers may pass arrays with blank slots.
                If Attachment <> "" Then
                    m.Attachments.Add(Attachment)
                End If
            Next

            'Display Outlook email
            m.Display()

        Catch ex As System.Runtime.InteropServices.COMException
            Log.WriteToLog("Could not create Outlook email.", ex, Log.DiagnosticLevel.ErrorLog)
            Return False
        Catch ex As Exception
            Log.WriteToLog("Could not create Outlook email.", ex, Log.DiagnosticLevel.ErrorLog)
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Serialization/Deserialization"

    'format: string to object
    Public Shared Function DeserializeObject(ByVal data As String) As Object
        ' Reverses SerializeObject by decoding the Base64 text and deserializing the bytes. An
        ' empty string returns Nothing without using the formatter. Malformed Base64 and stream
        ' errors are not caught and reach the caller, but Finally still closes the stream.
        Dim bf As New BinaryFormatter()

        Dim ms As MemoryStream = Nothing
        Try
            If data <> "" Then
                ms = New MemoryStream(System.Convert.FromBase64String(data))
                Return bf.Deserialize(ms)
            End If
        Finally
            If Not (ms Is Nothing) Then
                ms.Close()
            End If
        End Try
        Return Nothing
    End Function

    'format: object to string
    'note that this simply stores the object in serialized form as represented in a string
    Public Shared Function SerializeObject(ByVal obj As Object) As String
        ' Writes obj with BinaryFormatter and returns the bytes as Base64 so they fit in a string.
        ' On any failure it logs and returns String.Empty, which DeserializeObject then turns back
        ' into Nothing.
        Dim formatter As New BinaryFormatter
        Dim ms As New MemoryStream

        Try
            formatter.Serialize(ms, obj)
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            Log.WriteToLog("Could not serialize object.", ex, Log.DiagnosticLevel.ErrorLog)
            Return String.Empty
        Finally
            ms.Close()
        End Try
    End Function

    Public Shared Function SerializeObjectToXML(ByVal obj As Object) As String
        Dim sb As New StringBuilder()
        Dim writer As New StringWriter(sb)

        ' The serializer uses the runtime type of obj, so a Nothing argument throws here. To read
        ' the result back, DeserializeObjectFromXML must be given that same type.
        Dim serializer As New Xml.Serialization.XmlSerializer(obj.GetType)
        serializer.Serialize(writer, obj)

        Return sb.ToString()
    End Function
    Public Shared Function DeserializeObjectFromXML(ByVal XML As String, ByVal Type As Type) As Object
        Dim reader As New StringReader(XML)

        ' The supplied Type must match the type used when the XML was written. Malformed XML is
        ' not caught here and reaches the caller.
        Dim deserializer As New Xml.Serialization.XmlSerializer(Type)
        Return deserializer.Deserialize(reader)
    End Function

#End Region

#Region "FOR TESTING ONLY"

    Public Shared temp2 As Object

    ''' <summary>
    ''' The caller must open this writer before OutputControlList runs; it is neither created nor
    ''' closed here.
    ''' </summary>
    Public Shared sw As System.IO.StreamWriter

    ''' <summary>
    ''' Writes one line per control, depth-first, indented four spaces per nesting level. A form at
    ''' Tab 0 is flush left, its child panel gets 4 spaces, and a button inside that panel gets 8.
    ''' </summary>
    Public Shared Sub OutputControlList(ByVal c As System.Windows.Forms.Control, ByVal Tab As Integer)
        sw.WriteLine("".PadLeft(Tab * 4, " "c) & c.GetType.Name & " - " & c.Name)
        If c.Controls.Count > 0 Then
            For Each ct As System.Windows.Forms.Control In c.Controls
                OutputControlList(ct, Tab + 1)
            Next
        End If
    End Sub
#End Region

End Class
