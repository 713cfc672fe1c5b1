Imports dotnetCHARTING.WinForms
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class Globals
   ''' <summary>
   ''' Holds the table passed to Init. It stays Nothing until Init runs or Args is first read, and
   ''' Args then substitutes an empty table.
   ''' </summary>
   Private Shared _args As Hashtable
   Private Shared _SerialNumber As String
   Private Shared _Edition As String
   Private Shared _ErrorName As String
   Private Shared _ErrorEmail As String
   ''' <summary>
   ''' Declared as String although SetTrialDaysLeft takes an Integer, so the number is stored in its
   ''' text form.
   ''' </summary>
   Private Shared _TrialDaysLeft As String
   Private Shared _DashSavesPath As String
   ''' <summary>
   ''' Created lazily by either the PluginController property or Init, whichever runs first. Both
   ''' load panel types right after creating it, so callers receive it with panel types already
   ''' loaded.
   ''' </summary>
   Private Shared _PluginController As PluginController
   ''' <summary>
   ''' Cache for ColorScheme, rebuilt whenever it is Nothing or empty.
   ''' </summary>
   Private Shared _ColorScheme() As System.Drawing.Color
   Public Shared _isTrial, _isActivated, _isLicenseUnlocked As Boolean
   Public Shared _secureLicense As DeployLX.Licensing.v5.SecureLicense

   ''' <summary>
   ''' List of palettes, each a list of colors. Init appends the built-in palettes, and
   ''' DeserializeColors replaces the whole list with the saved one.
   ''' </summary>
   Public Shared Property ColorPallets As New List(Of List(Of Color))

   ''' <summary>
   ''' Lazily creates the controller and loads its panel types once, then returns the same instance
   ''' on every later read.
   ''' </summary>
   Public Shared ReadOnly Property PluginController As PluginController
      Get
         If _PluginController Is Nothing Then
            _PluginController = New PluginController
            _PluginController.LoadPanelTypes()
         End If

         Return _PluginController
      End Get
   End Property

   Public Shared ReadOnly Property SerialNumber() As String
      Get
         Return _SerialNumber
      End Get
   End Property
   Friend Shared Sub SetSerialNumber(ByVal Value As String)
      _SerialNumber = Value
   End Sub
   Friend Shared Sub SetTrialDaysLeft(ByVal Value As Integer)
      _TrialDaysLeft = Value
   End Sub
   Friend Shared Sub SetEdition(ByVal Value As String)
      _Edition = Value
   End Sub
   Public Shared ReadOnly Property Edition() As String
      Get
         Return _Edition
      End Get
   End Property
   Public Shared ReadOnly Property TrialDaysLeft() As String
      Get
         Return _TrialDaysLeft
      End Get
   End Property
   ''' <summary>
   ''' Ignores its argument and returns False for every company.
   ''' </summary>
   Public Shared Function CheckCustomOption(ByVal Company As String) As Boolean
      Return False
   End Function

   ''' <summary>
   ''' Same as Init with no argument table; Args will then create an empty one on first read.
   ''' </summary>
   Public Shared Sub Init()
      Init(Nothing)
   End Sub
   ''' <summary>
   ''' Startup routine that sets up logging first, then plugins, then the built-in palettes. Each
   ''' call appends four more palettes to ColorPallets, so a second call leaves duplicates after the
   ''' first four.
   ''' </summary>
   Public Shared Sub Init(ByVal args As Hashtable)
      _args = args
      Logging.Init()
      ' Skips creation when the PluginController property was already read before Init, so panel
      ' types are loaded once per controller instance.
      If _PluginController Is Nothing Then
         _PluginController = New PluginController
         PluginController.LoadPanelTypes()
      End If


      ' First built-in palette: eleven colors, ending with black and white.
      Dim pallet As New List(Of System.Drawing.Color)
      pallet.Add(System.Drawing.Color.FromArgb(0, 0, 255))
      pallet.Add(System.Drawing.Color.FromArgb(255, 0, 0))
      pallet.Add(System.Drawing.Color.FromArgb(0, 255, 0))
      pallet.Add(System.Drawing.Color.FromArgb(0, 128, 255))
      pallet.Add(System.Drawing.Color.FromArgb(128, 0, 255))
      pallet.Add(System.Drawing.Color.FromArgb(128, 255, 0))
      pallet.Add(System.Drawing.Color.FromArgb(0, 255, 128))
      pallet.Add(System.Drawing.Color.FromArgb(255, 0, 128))
      pallet.Add(System.Drawing.Color.FromArgb(255, 128, 0))
      pallet.Add(System.Drawing.Color.FromArgb(0, 0, 0))
      pallet.Add(System.Drawing.Color.FromArgb(255, 255, 255))
      ColorPallets.Add(pallet)

      ' Second palette: six colors, the three primaries followed by the three full-strength mixes
      ' of two of them.
      Dim defaultPallet2 As New List(Of System.Drawing.Color)
      defaultPallet2.Add(System.Drawing.Color.FromArgb(0, 0, 255))
      defaultPallet2.Add(System.Drawing.Color.FromArgb(255, 0, 0))
      defaultPallet2.Add(System.Drawing.Color.FromArgb(0, 255, 0))
      defaultPallet2.Add(System.Drawing.Color.FromArgb(0, 255, 255))
      defaultPallet2.Add(System.Drawing.Color.FromArgb(255, 0, 255))
      defaultPallet2.Add(System.Drawing.Color.FromArgb(255, 255, 0))
      ColorPallets.Add(defaultPallet2)

      ' Third palette: the same six hues as the second at half intensity, with 128 in place of
      ' 255.
      Dim pallet3 As New List(Of System.Drawing.Color)
      pallet3.Add(System.Drawing.Color.FromArgb(0, 0, 128))
      pallet3.Add(System.Drawing.Color.FromArgb(128, 0, 0))
      pallet3.Add(System.Drawing.Color.FromArgb(0, 128, 0))
      pallet3.Add(System.Drawing.Color.FromArgb(0, 128, 128))
      pallet3.Add(System.Drawing.Color.FromArgb(128, 0, 128))
      pallet3.Add(System.Drawing.Color.FromArgb(128, 128, 0))
      ColorPallets.Add(pallet3)

      ' Fourth palette: the same six hues lightened by raising the zero channels to 128.
      Dim pallet4 As New List(Of System.Drawing.Color)
      pallet4.Add(System.Drawing.Color.FromArgb(128, 128, 255))
      pallet4.Add(System.Drawing.Color.FromArgb(255, 128, 128))
      pallet4.Add(System.Drawing.Color.FromArgb(128, 255, 128))
      pallet4.Add(System.Drawing.Color.FromArgb(128, 255, 255))
      pallet4.Add(System.Drawing.Color.FromArgb(255, 128, 255))
      pallet4.Add(System.Drawing.Color.FromArgb(255, 255, 128))
      ColorPallets.Add(pallet4)

   End Sub
   Public Shared Property IsAllowedToExportToExcel As Boolean = True
   ''' <summary>
   ''' Starts at DateTime.MinValue, which is earlier than any real time.
   ''' </summary>
   Public Shared Property SuppressErrorsUntilTime As DateTime = DateTime.MinValue
   ''' <summary>
   ''' Never returns Nothing; it creates and keeps an empty table if Init was not given one.
   ''' </summary>
   Public Shared ReadOnly Property Args As Hashtable
      Get
         If _args Is Nothing Then _args = New Hashtable
         Return _args
      End Get
   End Property


   Public Shared Property ErrorName As String
      Get
         Return _ErrorName
      End Get
      Set(ByVal value As String)
         _ErrorName = value
      End Set
   End Property
   Public Shared Property ErrorEmail As String
      Get
         Return _ErrorEmail
      End Get
      Set(ByVal value As String)
         _ErrorEmail = value
      End Set
   End Property


   ''' <summary>
   ''' Reads the version of the assembly that contains Globals, which can differ from the entry
   ''' assembly version written by SerializeColors.
   ''' </summary>
   Public Shared ReadOnly Property Version() As String
      Get
         Return System.Reflection.Assembly.GetAssembly(GetType(Globals)).GetName.Version.ToString
      End Get
   End Property

   ''' <summary>
   ''' Builds the scheme once from the chart control's default palette and caches it, so later reads
   ''' return the cached array. Any failure is swallowed, and the property then returns whatever was
   ''' cached, possibly Nothing.
   ''' </summary>
   Public Shared ReadOnly Property ColorScheme() As System.Drawing.Color()
      Get
         Try
            If _ColorScheme Is Nothing OrElse _ColorScheme.Length = 0 Then
               Dim tempChart = New Chart

               Dim InterestedColours As New ArrayList
               InterestedColours.AddRange(tempChart.Palette)
               ' Removals run from the highest index down, so each removal leaves the positions of
               ' the lower indices still to be removed unchanged. Reordering these lines would
               ' remove different colors, or throw once the list has become shorter.
               InterestedColours.RemoveAt(45)
               InterestedColours.RemoveAt(41)
               InterestedColours.RemoveAt(23)
               InterestedColours.RemoveAt(20)
               InterestedColours.RemoveAt(19)
               InterestedColours.RemoveAt(18)
               InterestedColours.RemoveAt(17)
               InterestedColours.RemoveAt(10)
               InterestedColours.RemoveAt(7)
               InterestedColours.RemoveAt(3)
               InterestedColours.RemoveAt(2)
               _ColorScheme = CType(InterestedColours.ToArray(GetType(System.Drawing.Color)), System.Drawing.Color())

               ' The chart is only needed to read its palette, so it is released as soon as the
               ' array is built.
               tempChart.Dispose() : tempChart = Nothing
            End If
         Catch : End Try
         Return _ColorScheme
      End Get
   End Property

   ''' <summary>
   ''' Editions form nested tiers: each check below accepts every edition the checks above it accept
   ''' and adds its own edition names.
   ''' </summary>
   Public Shared ReadOnly Property IsNorrerenEdition() As Boolean
      Get
         ' True for two edition strings, one of them Admin.
         If Globals.Edition = "Norreren" OrElse Globals.Edition = "Admin" Then
            Return True
         Else
            Return False
         End If
      End Get
   End Property

   Public Shared ReadOnly Property IsAlertsEdition() As Boolean
      Get
         If Globals.IsNorrerenEdition OrElse Globals.Edition = "Alerts" Then
            Return True
         Else
            Return False
         End If
      End Get
   End Property

   Public Shared ReadOnly Property IsAdminEdition() As Boolean
      Get
         ' Accepts exactly the same editions as IsAlertsEdition.
         If Globals.IsNorrerenEdition OrElse Globals.Edition = "Admin" OrElse Globals.Edition = "Alerts" Then
            Return True
         Else
            Return False
         End If
      End Get
   End Property

   Public Shared ReadOnly Property IsManagerEdition() As Boolean
      Get
         ' Uses non-short-circuiting Or, so Edition is compared even when IsAdminEdition is
         ' already True; the result is the same.
         If IsAdminEdition Or Edition = "Manager" Then
            Return True
         Else
            Return False
         End If
      End Get
   End Property

   Public Shared ReadOnly Property IsPersonalEdition() As Boolean
      Get
         Return IsPersonalEdition(True)
      End Get
   End Property
   ''' <summary>
   ''' With PersonalOrHigher True, any Manager-or-higher edition counts; with False, only the exact
   ''' Personal edition does. Example: Edition "Manager" gives True for (True) and False for
   ''' (False).
   ''' </summary>
   Public Shared ReadOnly Property IsPersonalEdition(ByVal PersonalOrHigher As Boolean) As Boolean
      Get
         If PersonalOrHigher Then
            If Globals.IsManagerEdition Or Globals.Edition = "Personal" Then
               Return True
            Else
               Return False
            End If
         Else
            If Globals.Edition = "Personal" Then
               Return True
            Else
               Return False
            End If
         End If
      End Get
   End Property

   Public Shared ReadOnly Property IsExpressEdition() As Boolean
      Get
         Return IsExpressEdition(True)
      End Get
   End Property
   ''' <summary>
   ''' Lowest tier. With ExpressOrHigher True, every edition accepted by the checks above passes,
   ''' plus Express and None; with False, only Express and None pass. An unset or unknown edition
   ''' fails both.
   ''' </summary>
   Public Shared ReadOnly Property IsExpressEdition(ByVal ExpressOrHigher As Boolean) As Boolean
      Get
         If ExpressOrHigher Then
            If Globals.IsPersonalEdition OrElse Globals.Edition = "Express" OrElse Globals.Edition = "None" Then
               Return True
            Else
               Return False
            End If
         Else
            If Globals.Edition = "Express" OrElse Globals.Edition = "None" Then
               Return True
            Else
               Return False
            End If
         End If
      End Get
   End Property

   ''' <summary>
   ''' Only the None edition runs in reduced mode, and IsExpressEdition still treats None as
   ''' Express.
   ''' </summary>
   Public Shared ReadOnly Property IsInReducedMode() As Boolean
      Get
         If Edition = "None" Then
            Return True
         Else
            Return False
         End If
      End Get
   End Property


   ''' <summary>
   ''' Reports installation purely by the presence of a folder under the machine-wide application
   ''' data directory.
   ''' </summary>
   Public Shared ReadOnly Property IsAlertsInstalled() As Boolean
      Get
         If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Norreren Alerts\") Then Return True
         Return False
      End Get
   End Property
   ''' <summary>
   ''' Looks in the 64-bit registry view first and falls back to the 32-bit view, so an entry
   ''' written by a 32-bit installer on a 64-bit system is still found. Returns a fixed text when
   ''' the key exists in neither view, and a hard-coded default folder if any registry call throws.
   ''' </summary>
   Public Shared ReadOnly Property InstallPath() As String
      Get
         Try
            Dim RegKey As Microsoft.Win32.RegistryKey
            Dim BaseKey As Microsoft.Win32.RegistryKey
            BaseKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            RegKey = BaseKey.OpenSubKey("Software\Norreren\Dash")
            ' The base key can be closed right away because the opened subkey remains usable on
            ' its own.
            BaseKey.Close()
            If RegKey Is Nothing Then
               BaseKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
               RegKey = BaseKey.OpenSubKey("Software\Norreren\Dash")
               BaseKey.Close()
            End If

            If RegKey Is Nothing Then Return "No Install Path"
            Try
               ' The stored value is returned as it is, and the Finally still closes the subkey
               ' after the read.
               Return RegKey.GetValue("InstallPath")
            Finally
               RegKey.Close()
            End Try
         Catch
            Return "C:\Program Files (x86)\MineLia\Norreren Dash\"
         End Try
      End Get
   End Property
   ''' <summary>
   ''' Makes sure the base folder and its dashboard subfolder both exist, and returns the subfolder.
   ''' The first time the subfolder is missing, files directly in the base folder are moved into it;
   ''' subdirectories stay put, and a file that cannot be moved is left where it is. Each read
   ''' repeats the existence checks, so the move happens only while the subfolder is absent.
   ''' </summary>
   Public Shared ReadOnly Property AppDataFolder() As String
      Get
         Dim DataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Norreren"
         If Not Directory.Exists(DataFolder) Then Directory.CreateDirectory(DataFolder)

         If Not Directory.Exists(DataFolder & "\Norreren Dashboard") Then
            Directory.CreateDirectory(DataFolder & "\Norreren Dashboard")

            For Each f As String In Directory.GetFiles(DataFolder)
               Try
                  File.Move(f, DataFolder & "\Norreren Dashboard\" + Path.GetFileName(f))
               Catch ex As Exception

               End Try
            Next

         End If

         DataFolder &= "\Norreren Dashboard"

         Return DataFolder

      End Get
   End Property
   ''' <summary>
   ''' Appends the folder name directly to InstallPath with no separator added.
   ''' </summary>
   Public Shared ReadOnly Property PluginsFolder() As String
      Get
         Return InstallPath & "Plugins"
      End Get
   End Property

   ''' <summary>
   ''' Falls back to a folder in the user's documents whenever no path, or an empty one, has been
   ''' set. Setting an empty string therefore restores the default.
   ''' </summary>
   Public Shared Property SavesFolder() As String
      Get
         If _DashSavesPath Is Nothing OrElse _DashSavesPath.Length = 0 Then
            Return Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\Dashboard Saves"
         Else
            Return _DashSavesPath
         End If
      End Get
      Set(ByVal Value As String)
         _DashSavesPath = Value
      End Set
   End Property
   ''' <summary>
   ''' Reading this path goes through AppDataFolder, so it also creates the folders if needed.
   ''' </summary>
   Public Shared ReadOnly Property GlobalSettingsPath() As String
      Get
         Return AppDataFolder & "\NorrerenDash.xml"
      End Get
   End Property
   ''' <summary>
   ''' Also goes through AppDataFolder, so reading it creates the folders if needed.
   ''' </summary>
   Public Shared ReadOnly Property GlobalColorSettingsPath() As String
      Get
         Return AppDataFolder & "\Colors.xml"
      End Get
   End Property

   ''' <summary>
   ''' Defaults to beginning-of-day for the keywords that depend on it.
   ''' </summary>
   Public Shared Function GetDateFromString(ByVal d As String) As Date
      Return GetDateFromString(d, True)
   End Function

   ''' <summary>
   ''' Uses the current culture's short date and short time formats, joined by a space.
   ''' </summary>
   Public Shared Function GetFormattedDateString(ByVal d As Date) As String
      Return d.ToShortDateString & " " & d.ToShortTimeString
   End Function

   ''' <summary>
   ''' Resolves a relative keyword or a literal date, with an optional "+ n" or "- n" day offset; an
   ''' n followed by bd counts business days. Example: "Today + 3bd" splits into base "Today",
   ''' operator +, value 3 and option bd. Any unexpected failure yields the current time instead of
   ''' an exception.
   ''' </summary>
   Public Shared Function GetDateFromString(ByVal d As String, ByVal UseBeginningOfDay As Boolean) As Date
      Dim n As Date
      Dim BaseDate As String = d, [Operator] As String = "", Value As String = "", Options As String = ""

      ' Only the first + or - is used, and + is checked before -.
      If d.Contains("+") OrElse d.Contains("-") Then
         If d.Contains("+") Then
            d = Trim(BaseDate.Substring(0, BaseDate.IndexOf("+")))
            [Operator] = "+"
            Value = Trim(BaseDate.Substring(BaseDate.IndexOf("+") + 1)).ToLower
         ElseIf d.Contains("-") Then
            d = Trim(BaseDate.Substring(0, BaseDate.IndexOf("-")))
            [Operator] = "-"
            Value = Trim(BaseDate.Substring(BaseDate.IndexOf("-") + 1)).ToLower
         End If
         If String.IsNullOrEmpty(Value) = False AndAlso Value.Contains("bd") Then
            Options = "bd"
            Value = Trim(Value.Replace("bd", ""))
         End If

         ' If the offset is not numeric, the whole text is treated as a plain date. Example: a
         ' hyphenated date splits at its first hyphen and leaves a value that still contains a
         ' hyphen. That value is not numeric, so the original string is restored and parsed as a
         ' whole.
         If Not IsNumeric(Value) Then
            d = BaseDate
            [Operator] = ""
            Value = ""
            Options = ""
         End If

      End If


      Try
         ' Keywords are matched case-sensitively and exactly.
         Select Case Trim(d)
            Case "Yesterday"
               n = Now.Subtract(New TimeSpan(1, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            ' With UseBeginningOfDay False this returns the midnight after tomorrow, which works
            ' as the exclusive end of tomorrow.
            Case "Tomorrow"
               If UseBeginningOfDay Then
                  n = Now.AddDays(1)
               Else
                  n = Now.AddDays(2)
               End If
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            ' The Next keywords end at 23:59:59 of the target day, while the Last keywords start
            ' at midnight, so each range covers whole days.
            Case "Next Week"
               n = Now.AddDays(7)
               n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
            Case "Today"
               n = Now
               If UseBeginningOfDay Then
                  n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
               Else
                  n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
               End If
            Case "Last Week"
               n = Now.Subtract(New TimeSpan(7, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            Case "Next 30 Days"
               n = Now.AddDays(30)
               n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
            Case "Next 60 Days"
               n = Now.AddDays(60)
               n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
            Case "Next 90 Days"
               n = Now.AddDays(90)
               n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
            Case "Next 180 Days"
               n = Now.AddDays(180)
               n = New DateTime(n.Year, n.Month, n.Day, 23, 59, 59)
            Case "Last 30 Days"
               n = Now.Subtract(New TimeSpan(30, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            Case "Last 60 Days"
               n = Now.Subtract(New TimeSpan(60, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            Case "Last 90 Days"
               n = Now.Subtract(New TimeSpan(90, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            Case "Last 180 Days"
               n = Now.Subtract(New TimeSpan(180, 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            ' DayOfWeek counts from Sunday as 0, so weeks start on Sunday. Example: on a Wednesday
            ' (3) this goes back three days to Sunday at midnight; on a Sunday it returns today at
            ' midnight.
            Case "Start of Week"
               n = Now.Subtract(New TimeSpan(Int(Now.DayOfWeek), 0, 0, 0))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            ' On a Wednesday, 7 - 3 = 4 days ahead gives the next Sunday at midnight, the
            ' exclusive end of the week. On a Sunday it lands seven days ahead.
            Case "End of Week"
               n = Now.AddDays(7 - Int(Now.DayOfWeek))
               n = New DateTime(n.Year, n.Month, n.Day, 0, 0, 0)
            ' Start keywords give midnight on the first day, and End keywords give the last second
            ' of the last day.
            Case "Start of Month"
               n = New DateTime(Now.Year, Now.Month, 1)
            Case "End of Month"
               n = New DateTime(Now.Year, Now.Month, DateTime.DaysInMonth(Now.Year, Now.Month), 23, 59, 59)
            Case "Start of Quarter"
               Select Case Now.Month
                  Case 1, 2, 3
                     n = New DateTime(Now.Year, 1, 1)
                  Case 4, 5, 6
                     n = New DateTime(Now.Year, 4, 1)
                  Case 7, 8, 9
                     n = New DateTime(Now.Year, 7, 1)
                  Case 10, 11, 12
                     n = New DateTime(Now.Year, 10, 1)
               End Select
            Case "End of Quarter"
               Select Case Now.Month
                  Case 1, 2, 3
                     n = New DateTime(Now.Year, 3, DateTime.DaysInMonth(Now.Year, 3), 23, 59, 59)
                  Case 4, 5, 6
                     n = New DateTime(Now.Year, 6, DateTime.DaysInMonth(Now.Year, 6), 23, 59, 59)
                  Case 7, 8, 9
                     n = New DateTime(Now.Year, 9, DateTime.DaysInMonth(Now.Year, 9), 23, 59, 59)
                  Case 10, 11, 12
                     n = New DateTime(Now.Year, 12, DateTime.DaysInMonth(Now.Year, 12), 23, 59, 59)
               End Select
            Case "Start of Year"
               n = New DateTime(Now.Year, 1, 1)
            Case "End of Year"
               n = New DateTime(Now.Year, 12, 31, 23, 59, 59)
            ' An empty base means today at midnight. Example: text holding only an offset, such as
            ' "+ 5", leaves an empty base, so the result is five days from today's midnight.
            Case ""
               n = New DateTime(Now.Year, Now.Month, Now.Day)
            Case Else
               Try
                  n = DateTime.Parse(d)
                  ' Unparseable text, or a year outside the accepted range, falls back to the
                  ' current time rather than failing.
                  If n < New DateTime(1900, 1, 1) Or n > New DateTime(2100, 1, 1) Then Throw New System.Exception("Date is out of range")
               Catch ex As Exception
                  n = Now
               End Try
         End Select

         ' The offset applies after the base date is resolved, so keyword times such as 23:59:59
         ' carry through.
         If [Operator] <> "" Then
            n = AdjustDate(n, [Operator], Value, Options)
         End If
      Catch ex As Exception
         n = Now
      End Try

      Return n
   End Function

   ''' <summary>
   ''' Moves the date by whole days, or by business days with the bd option. The value arrives as
   ''' text and is converted to Double.
   ''' </summary>
   Private Shared Function AdjustDate(ByVal d As Date, ByVal op As String, ByVal value As Double, ByVal options As String) As Date
      If op = "+" Then
         If Not String.IsNullOrEmpty(options) AndAlso options = "bd" Then
            Dim daysLeft As Integer = value
            ' Decrementing the loop counter on a weekend day keeps that day from counting, so the
            ' loop keeps stepping until enough weekdays have passed. Example: Friday + 1bd steps
            ' through Saturday and Sunday without counting and ends on Monday. A value of zero or
            ' less leaves the date unchanged.
            For daysadded As Integer = 1 To daysLeft
               d = d.AddDays(1)
               If d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday Then
                  daysadded -= 1
               End If
            Next
            Return d
         Else
            ' Without bd the Double is added directly, so a fractional value also shifts the time
            ' of day.
            d = d.AddDays(value)
         End If
      ElseIf op = "-" Then
         If Not String.IsNullOrEmpty(options) AndAlso options = "bd" Then
            Dim daysLeft As Integer = value
            ' Counts the same way going backwards: Monday - 1bd passes Sunday and Saturday and
            ' ends on Friday.
            For daysubtracted As Integer = 1 To daysLeft
               d = d.Subtract(New TimeSpan(1, 0, 0, 0))
               If d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday Then
                  daysubtracted -= 1
               End If
            Next
            Return d
         Else
            d = d.Subtract(New TimeSpan(value, 0, 0, 0))
         End If
      End If

      Return d
   End Function

   ''' <summary>
   ''' Binary-serializes the object and returns it as Base64 text. Any serialization failure, such
   ''' as a type not marked serializable, returns an empty string.
   ''' </summary>
   Public Shared Function SerializeObject(ByVal obj As Object) As String
      Dim formatter As New BinaryFormatter
      Dim serializationStream As New MemoryStream

      Try
         formatter.Serialize(serializationStream, obj)
         Return Convert.ToBase64String((serializationStream.ToArray))
      Catch
         Return String.Empty
      Finally
         serializationStream.Close()
      End Try

   End Function
   ''' <summary>
   ''' Reverses SerializeObject by decoding the Base64 text and deserializing it; an empty string
   ''' returns Nothing.
   ''' </summary>
   Public Shared Function DeserializeObject(ByVal data As String) As Object
      Dim formatter As New BinaryFormatter
      Dim deserializationStream As New MemoryStream(Convert.FromBase64String(data))

      Try
         If data <> "" Then
            Return formatter.Deserialize(deserializationStream)
         End If
      Finally
         If deserializationStream IsNot Nothing Then
            deserializationStream.Close()
         End If
      End Try
      Return Nothing
   End Function

   ''' <summary>
   ''' Reduces rich text or HTML to a single line of plain text. RTF is detected by its header and
   ''' converted through a temporary RichTextBox, and markup is removed by HTML.StripHTML. Each line
   ''' feed and carriage return becomes a space, so a CRLF pair turns into two spaces.
   ''' </summary>
   Public Shared Function ConvertRTFToText(ByVal RTF As String) As String
      If RTF.IndexOf("{\rtf") <> -1 Then
         Dim RTB As New System.Windows.Forms.RichTextBox
         RTB.Rtf = RTF
         RTF = RTB.Text
         RTB.Dispose()
      End If
      If RTF.IndexOf("<span") <> -1 Then
         RTF = HTML.StripHTML(RTF)
      End If
      If RTF.IndexOf("<") <> -1 Then
         RTF = HTML.StripHTML(RTF)
      End If
      RTF = RTF.Replace(vbLf, " ")
      RTF = RTF.Replace(vbCr, " ")
      Return RTF
   End Function

   ''' <summary>
   ''' Passes 1 as the fourth argument of the longer overload.
   ''' </summary>
   Public Shared Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String) As Boolean
      Return SendEmailViaOutlook(ToEmail, Subject, Message, 1)
   End Function


   ''' <summary>
   ''' Writes the current palettes to the color settings file, overwriting it, and returns the same
   ''' XML. The file has a root element with a Version attribute and one General element, whose
   ''' Colors attribute holds the Base64 output of SerializeObject.
   ''' </summary>
   Public Shared Function SerializeColors() As String
      Dim mySettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings

      mySettings.NewLineChars = vbNewLine
      mySettings.Indent = True
      mySettings.IndentChars = ControlChars.Tab
      Dim SettingsString As New System.Text.StringBuilder
      Dim GlobalOptionsXml As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(SettingsString, mySettings)
      GlobalOptionsXml.WriteStartElement("NorrerenDashColors")
      Try
         ' If reading the entry assembly's version throws, "0.0" is written instead.
         GlobalOptionsXml.WriteAttributeString("Version", System.Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString)
      Catch ex As Exception
         GlobalOptionsXml.WriteAttributeString("Version", "0.0")
      End Try

      GlobalOptionsXml.WriteStartElement("General")
      GlobalOptionsXml.WriteAttributeString("Colors", SerializeObject(Globals.ColorPallets))
      GlobalOptionsXml.WriteEndElement()


      GlobalOptionsXml.WriteEndElement()

      ' Flushes the writer into the StringBuilder before its text is copied; without this the
      ' copied text could be incomplete.
      GlobalOptionsXml.Flush()

      Dim sw As New System.IO.StreamWriter(GlobalColorSettingsPath)
      sw.Write(SettingsString.ToString)
      sw.Flush()
      sw.Close()
      Return SettingsString.ToString
   End Function

   ''' <summary>
   ''' Reads the file written by SerializeColors and replaces ColorPallets with the palettes stored
   ''' in a General element's Colors attribute. When the file is missing, it only logs a warning. If
   ''' several General elements are present, the last one wins.
   ''' </summary>
   Public Shared Sub DeserializeColors()
      Logging.WriteToLog("Deserializing Color Settings", Logging.DiagnosticLevel.InfoLog, Nothing)
      If IO.File.Exists(GlobalColorSettingsPath) = False Then Logging.WriteToLog("Could not find global settings file " & GlobalSettingsPath, Logging.DiagnosticLevel.WarningLog, Nothing) : Exit Sub
      Dim sr As New System.IO.StreamReader(GlobalColorSettingsPath)
      Dim GlobalOptionsString As String = sr.ReadToEnd
      sr.Close()
      Logging.WriteToLog("Color XML is: " & GlobalOptionsString.Replace(vbLf, "").Replace(vbCr, ""), Logging.DiagnosticLevel.InfoLog, Nothing)
      Dim myXMLReaderSettings As Xml.XmlReaderSettings = New Xml.XmlReaderSettings
      Dim GlobalOptionsXML As Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(GlobalOptionsString), myXMLReaderSettings)

      ' Only element nodes are examined, and elements other than General are ignored.
      While GlobalOptionsXML.Read
         If GlobalOptionsXML.NodeType = Xml.XmlNodeType.Element Then
            Dim ElementName As String = GlobalOptionsXML.LocalName
            Select Case ElementName
               Case "General"
                  ColorPallets = DeserializeObject(GlobalOptionsXML("Colors"))
            End Select
         End If
      End While

   End Sub

End Class
