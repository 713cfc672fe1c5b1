Imports TeldaFen.Layout
Imports ACT.Framework
Imports ACT.UI
Imports ACT.UI.PickList


''' <summary>
''' Base class for exit-field scripts; generated script classes inherit it and override
''' FieldChanged or CheckboxChanged.
''' </summary>
Public Class ExitFieldScriptBaseClass
    Implements IExitFieldScript

    Public ACTFwk As ACT.Framework.ActFramework
    Public ACTUI As ACT.UI.ActApplication
    Public MetadataManager As MetaDataManager

    Public Sub New(ByVal ACTFwk As ACT.Framework.ActFramework, ByVal ACTUI As ACT.UI.ActApplication, ByVal MetadataManager As MetaDataManager)
        Me.ACTFwk = ACTFwk
        Me.ACTUI = ACTUI
        Me.MetadataManager = MetadataManager
    End Sub

    Private _Version As String = "1.0"
    Public ReadOnly Property Version() As String
        Get
            Return _Version
        End Get
    End Property

    Public Sub Run(ByVal e As ExitFieldScriptRunEventArgs) Implements IExitFieldScript.Run


        ' Args(0) is the sub control, Args(1) the Act! control and Args(2) the field
        ' descriptor. IsSubclassOf is False for CheckBox itself, so only derived checkbox
        ' types take this branch; every other control is cast to BasePickListControl.
        If e.Args(1).GetType().IsSubclassOf(GetType(System.Windows.Forms.CheckBox)) Then
            CheckboxChanged(CType(e.Args(1), ACT.Shared.Windows.Forms.ActCheckBox), CType(e.Args(0), Control), CType(e.Args(2), ACT.Framework.ComponentModel.DBFieldDescriptor))
        Else

            FieldChanged(CType(e.Args(1), BasePickListControl), CType(e.Args(0), Control), CType(e.Args(2), ACT.Framework.ComponentModel.DBFieldDescriptor))



        End If
    End Sub

    Public Overridable Sub SetValue(ByVal Field As String, ByVal Value As Object)
        Dim Entity As Object = Nothing

        ' The view name is matched by lowercase substring and the first match wins. If the
        ' view matches none of these, no entity is found and nothing is set.
        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentContact
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentCompany
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentGroup
        End If


        If Entity IsNot Nothing Then
            SetValue(Entity, Field, Value)
        End If
    End Sub

    Public Overridable Sub SetValue(ByVal Component As Object, ByVal Field As String, ByVal Value As Object, Optional ByVal UpdateComponent As Boolean = False)
        SetValue(Component, "", Field, Value, UpdateComponent)
    End Sub

    Public Overridable Sub SetValue(ByVal Component As Object, ByVal CustomTable As String, ByVal Field As String, ByVal Value As Object, Optional ByVal UpdateComponent As Boolean = False)
        Dim EntityType As TeldaFen.MetaDataManager.EntityTypes

        ' Types are compared exactly, so a derived type matches no branch and EntityType keeps
        ' the enum's zero value.
        If Component.GetType() Is GetType(ACT.Framework.Contacts.Contact) Then
            EntityType = MetaDataManager.EntityTypes.Contact
        ElseIf Component.GetType() Is GetType(ACT.Framework.Companies.Company) Then
            EntityType = MetaDataManager.EntityTypes.Company
        ElseIf Component.GetType() Is GetType(ACT.Framework.Groups.Group) Then
            EntityType = MetaDataManager.EntityTypes.Group
        ElseIf Component.GetType() Is GetType(ACT.Framework.CustomEntities.CustomSubEntity) Then
            EntityType = MetaDataManager.EntityTypes.CustomEntity
            ' A custom-table row needs the table name to look up its field, so with no table
            ' nothing is written.
            If CustomTable = "" Then
                Exit Sub
            End If
        End If

        If Component IsNot Nothing Then

            Dim FieldObj As Field

            If EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                FieldObj = MetadataManager.CTM.CustomTable(CustomTable).GetField(Field)
            Else
                FieldObj = MetadataManager.ATM(EntityType).GetField(Field)
            End If

            If FieldObj IsNot Nothing Then

                ' The value is converted to the field's type. CType throws
                ' InvalidCastException for input it cannot convert, such as "abc" for a
                ' number, and rounds to even for Integer (2.5 gives 2, 3.5 gives 4). Text that
                ' is not a date leaves the field unchanged without an error.
                Select Case FieldObj.ACTFieldType
                    Case MetaDataManager.FieldDataTypes.Currency, MetaDataManager.FieldDataTypes.Decimal
                        FieldObj.SetValue(Component, CType(Value, Decimal))
                    Case MetaDataManager.FieldDataTypes.Date, MetaDataManager.FieldDataTypes.Time, MetaDataManager.FieldDataTypes.DateTime
                        Dim NewDate As Date
                        If Date.TryParse(CType(Value, String), NewDate) Then
                            FieldObj.SetValue(Component, NewDate)
                        End If
                    Case MetaDataManager.FieldDataTypes.Number
                        FieldObj.SetValue(Component, CType(Value, Integer))
                    Case MetaDataManager.FieldDataTypes.YesNo
                        FieldObj.SetValue(Component, CType(Value, Boolean))
                    Case Else
                        FieldObj.SetValue(Component, CType(Value, String))
                End Select

                ' Update is called only on request; otherwise saving is left to the caller.
                ' Any failure is rethrown with the original exception as the inner exception.
                If UpdateComponent Then
                    Try
                        Component.Update()

                    Catch ex As Exception
                        Throw New Exception("Could not update component.", ex)
                    End Try
                End If
            End If
        End If
    End Sub

    Public Overridable Function GetValue(ByVal Field As String) As Object
        Dim Entity As Object = Nothing

        ' Returns Nothing when the view is not a contact, company or group view.
        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentContact
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentCompany
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            Entity = MetadataManager.ActUI.ApplicationState.CurrentGroup
        End If


        If Entity IsNot Nothing Then
            Return GetValue(Entity, Field)
        Else
            Return Nothing
        End If
    End Function

    Public Overridable Function GetValue(ByVal Component As Object, ByVal Field As String) As Object
        Return GetValue(Component, "", Field)
    End Function

    Public Overridable Function GetValue(ByVal Component As Object, ByVal CustomTable As String, ByVal Field As String) As Object
        Dim EntityType As TeldaFen.MetaDataManager.EntityTypes

        If Component.GetType() Is GetType(ACT.Framework.Contacts.Contact) Then
            EntityType = MetaDataManager.EntityTypes.Contact
        ElseIf Component.GetType() Is GetType(ACT.Framework.Companies.Company) Then
            EntityType = MetaDataManager.EntityTypes.Company
        ElseIf Component.GetType() Is GetType(ACT.Framework.Groups.Group) Then
            EntityType = MetaDataManager.EntityTypes.Group
        ElseIf Component.GetType() Is GetType(ACT.Framework.CustomEntities.CustomSubEntity) Then
            EntityType = MetaDataManager.EntityTypes.CustomEntity
            ' Here the result is an empty string rather than Nothing.
            If CustomTable = "" Then
                Return ""
            End If
        End If

        If Component IsNot Nothing Then

            Dim FieldObj As Field

            If EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                FieldObj = MetadataManager.CTM.CustomTable(CustomTable).GetField(Field)
            Else
                FieldObj = MetadataManager.ATM(EntityType).GetField(Field)
            End If

            Return FieldObj.GetValue(Component)
        Else
            Return Nothing
        End If
    End Function

    Public Overridable ReadOnly Property CurrentContact() As ACT.Framework.Contacts.Contact
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentContact
        End Get
    End Property
    Public Overridable ReadOnly Property CurrentCompany() As ACT.Framework.Companies.Company
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentCompany
        End Get
    End Property
    Public Overridable ReadOnly Property CurrentGroup() As ACT.Framework.Groups.Group
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentGroup
        End Get
    End Property

    Public Overridable Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String) As Boolean
        Return Globals.SendEmailViaOutlook(ToEmail, Subject, Message, 0)
    End Function


    ''' <summary>
    ''' Empty by default, so a script that does not override it does nothing for pick-list
    ''' fields.
    ''' </summary>
    Public Overridable Sub FieldChanged(ByVal ACTControl As ACT.UI.PickList.BasePickListControl, ByVal SubControl As System.Windows.Forms.Control, ByVal FieldDescriptor As ACT.Framework.ComponentModel.DBFieldDescriptor)

    End Sub

    Public Overridable Sub CheckboxChanged(ByVal ACTControl As ACT.Shared.Windows.Forms.ActCheckBox, ByVal SubControl As System.Windows.Forms.Control, ByVal FieldDescriptor As ACT.Framework.ComponentModel.DBFieldDescriptor)

    End Sub

End Class

Public Class ScriptRunEventArgs : Inherits EventArgs
    Public Args() As Object
    Public Sub New(ByVal ParamArray Args() As Object)
        Me.Args = Args
    End Sub
End Class
Public Class ExitFieldScriptRunEventArgs : Inherits EventArgs
    Public Args() As Object
    Public Sub New(ByVal Args() As Object)
        Me.Args = Args
    End Sub
End Class
Public Class ScriptOnLoadEventArgs : Inherits EventArgs
    Public Sub New()

    End Sub
End Class
Public Class ScriptOnBeforeCloseEventArgs : Inherits EventArgs
    Public Cancel As Boolean
    Public _CloseReason As String
    Public Sub New(ByVal CloseReason As String, ByRef Cancel As Boolean)
        Me.Cancel = Cancel
        _CloseReason = CloseReason
    End Sub

    Public ReadOnly Property CloseReason() As String
        Get
            Return _CloseReason
        End Get
    End Property
End Class
''' <summary>
''' Exactly one of Field and Relationship comes from the caller. The other is filled with a new
''' empty instance, so neither member is Nothing.
''' </summary>
Public Class ScriptOnFieldChangeEventArgs : Inherits EventArgs
    Public Field As Field
    Public Relationship As Relationship
    Public Sub New(ByVal Field As Field)
        Me.Field = Field
        Me.Relationship = New Relationship(True)
    End Sub
    Public Sub New(ByVal Relationship As Relationship)
        Me.Relationship = Relationship
        Me.Field = New Field
    End Sub
End Class

Namespace Scripting

    Public Class Script : Implements ILockableItem

        Private Property MetadataManager As MetaDataManager

        Private _Screen As TeldaFen.Layout.Screen
        Private _LastEditUser As String
        Private _LastEditDate As DateTime
        Private _Field As Field
        Private _SourceCode As String
        Private _Version As Long = 0
        Private _TriggerEvent As ScriptManager.Events
        Private _Name As String

        ''' <summary>
        ''' This is the current template format; Deserialize upgrades older source to it.
        ''' </summary>
        Private _TemplateVersion As Integer = 4

        Private _IsDisabled As Boolean = False

        Private _IsLocked As Boolean = False
        Private _LockInfo As LockInfo

        ''' <summary>
        ''' These are matched as exact text, so a signature that differs in spacing or case is not
        ''' converted.
        ''' </summary>
        Const v0OnLoad As String = "Public Sub OnLoad(e as ScriptOnLoadEventArgs) Implements IScript.OnLoad"
        Const v0OnBeforeClose As String = "Public Sub OnBeforeClose(e as ScriptOnBeforeCloseEventArgs) Implements IScript.OnBeforeClose"
        Const v0OnFieldChange As String = "Public Sub OnFieldChange(e as ScriptOnFieldChangeEventArgs) Implements IScript.OnFieldChange"

        Const v2OnLoad As String = "Public Overrides Sub OnLoad(ByVal e As ScriptOnLoadEventArgs)"
        Const v2OnBeforeClose As String = "Public Overrides Sub OnBeforeClose(ByVal e As ScriptOnBeforeCloseEventArgs)"
        Const v2OnFieldChange As String = "Public Overrides Sub OnFieldChange(ByVal e As ScriptOnFieldChangeEventArgs)"

        Public Sub New(ByVal MetadataManager As MetaDataManager)
            Me.MetadataManager = MetadataManager
        End Sub

        ''' <summary>
        ''' Links the field back to this script, so the script and its field point at each other.
        ''' </summary>
        Public Property Field() As Field
            Get
                Return _Field
            End Get
            Set(ByVal Value As Field)
                _Field = Value
                If Field IsNot Nothing Then
                    Field.Script = Me
                End If
            End Set
        End Property

        Public Property Screen() As Screen
            Get
                Return _Screen
            End Get
            Set(ByVal Value As Screen)
                _Screen = Value
            End Set
        End Property

        ''' <summary>
        ''' Precedence is Screen, then Field, then the stored name, so a name set here is returned
        ''' only while no Screen or Field is attached. For example, field "Ship-To Addr/Zip" on
        ''' entity "Contact" gives "Contact__field__Ship_To_AddrSlashZip"; the entity name is used
        ''' unchanged.
        ''' </summary>
        Public Property Name() As String
            Get
                If Screen IsNot Nothing Then
                    Return Screen.Name.Replace(" ", "_").Replace("-", "_")
                ElseIf Field IsNot Nothing Then
                    Return Me.Field.Entity.DisplayName & "__field__" & Me.Field.DisplayName.Replace(" ", "_").Replace("-", "_").Replace("/", "Slash")
                Else
                    Return _Name
                End If
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Public ReadOnly Property TemplateVersion() As Integer
            Get
                Return _TemplateVersion
            End Get
        End Property


        Public Property TriggerEvent() As ScriptManager.Events
            Get
                Return _TriggerEvent
            End Get
            Set(ByVal value As ScriptManager.Events)
                _TriggerEvent = value
            End Set
        End Property

        Public Property LastEditUser() As String
            Get
                Return _LastEditUser
            End Get
            Set(ByVal Value As String)
                _LastEditUser = Value
            End Set
        End Property

        Public Property LastEditDate() As System.DateTime
            Get
                Return _LastEditDate
            End Get
            Set(ByVal Value As System.DateTime)
                _LastEditDate = Value
            End Set
        End Property

        Public Property Version() As Long
            Get
                Return _Version
            End Get
            Set(ByVal Value As Long)
                _Version = Value
            End Set
        End Property

        Public Property SourceCode() As String
            Get

                ' Reading an empty source fills it from the matching default template, with {0}
                ' replaced by the method name, and keeps the result. Ultra screens are checked
                ' before other screens. With no Screen, no Field and a trigger other than ACT, the
                ' source stays empty.
                If _SourceCode = "" Then
                    If Screen IsNot Nothing AndAlso Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Ultra Then
                        _SourceCode = My.Resources.DefaultUltraScript

                        _SourceCode = _SourceCode.Replace("{0}", GetMethodName(Name))
                    ElseIf Screen IsNot Nothing Then
                        _SourceCode = My.Resources.DefaultScript
                        _SourceCode = _SourceCode.Replace("{0}", GetMethodName(Name))
                    ElseIf Field IsNot Nothing Then
                        _SourceCode = My.Resources.DefaultFieldExitScript
                        _SourceCode = _SourceCode.Replace("{0}", GetMethodName(Name))
                    ElseIf TriggerEvent = ScriptManager.Events.ACT Then
                        _SourceCode = My.Resources.DefaultACTScript
                        _SourceCode = _SourceCode.Replace("{0}", GetMethodName(Name))
                    End If
                End If
                Return _SourceCode
            End Get
            Set(ByVal Value As String)
                _SourceCode = Value
            End Set
        End Property

        Public ReadOnly Property DisabledReason() As String Implements ILockableItem.DisabledReason
            Get
                If Not MetadataManager.IsLicenseUnlocked() Then
                    Return "Designer Liceense is not Unlocked."
                End If
                Return ""
            End Get
        End Property

        Public Property IsDisabled() As Boolean Implements ILockableItem.IsDisabled
            Get
                If Not MetadataManager.IsLicenseUnlocked() Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                _IsDisabled = value
            End Set
        End Property


        ''' <summary>
        ''' A manual unlock in LockInfo overrides the stored flag. IsLocked(True) and Serialize use
        ''' the raw stored value, so a manual unlock is not written into IsLocked.
        ''' </summary>
        Public Overloads Property IsLocked() As Boolean Implements ILockableItem.IsLocked
            Get
                If LockInfo IsNot Nothing AndAlso LockInfo.IsManuallyUnlocked Then Return False
                Return _IsLocked
            End Get
            Set(ByVal value As Boolean)
                _IsLocked = value
            End Set
        End Property

        Public Overloads ReadOnly Property IsLocked(ByVal ShowRealValue As Boolean) As Object
            Get
                If ShowRealValue = True Then
                    Return _IsLocked
                Else
                    Return IsLocked
                End If
            End Get
        End Property

        Public Property LockInfo() As LockInfo Implements ILockableItem.LockInfo
            Get
                Return _LockInfo
            End Get
            Set(ByVal value As LockInfo)
                _LockInfo = value
            End Set
        End Property

        Public Sub Serialize( _
            ByVal xw As Xml.XmlWriter)
            Dim FullSource As String
            FullSource = SourceCode

            xw.WriteStartElement("Script")
            xw.WriteAttributeString("TemplateVersion", TemplateVersion)
            xw.WriteAttributeString("Version", Version)
            ' Tabs are stored as the literal text "&#x9;" and Deserialize turns that text back
            ' into tabs, so source that already contains "&#x9;" comes back as a tab.
            xw.WriteAttributeString("SourceCode", SourceCode.Replace(vbTab, "&#x9;"))
            xw.WriteAttributeString("LastEditUser", LastEditUser)
            ' Written as long date plus long time in the current culture. Deserialize reads it
            ' back with Date.TryParse, so a file read under a different culture may not parse.
            xw.WriteAttributeString("LastEditDate", LastEditDate.ToLongDateString & " " & LastEditDate.ToLongTimeString)
            xw.WriteAttributeString("Name", Name)
            ' The enum is written as its number, and CType parses that number back on load.
            xw.WriteAttributeString("TriggerEvent", TriggerEvent)
            xw.WriteAttributeString("IsDisabled", _IsDisabled)
            xw.WriteAttributeString("IsLocked", _IsLocked)


            If Me.LockInfo IsNot Nothing Then
                xw.WriteStartElement("LockInfo")
                xw.WriteAttributeString("ProductSKU", Me.LockInfo.ProductSKU)
                xw.WriteAttributeString("Company", Me.LockInfo.Company)
                xw.WriteAttributeString("Name", Me.LockInfo.Name)
                xw.WriteAttributeString("Phone", Me.LockInfo.Phone)
                xw.WriteAttributeString("Website", Me.LockInfo.Website)
                xw.WriteAttributeString("Password", Me.LockInfo.Password)
                xw.WriteAttributeString("ProductVersion", Me.LockInfo.ProductVersion)
                xw.WriteEndElement()
            End If


            xw.WriteEndElement()

            SourceCode = FullSource
        End Sub
        Public Sub Deserialize( _
            ByRef reader As Xml.XmlReader)
            If reader.LocalName = "Script" Then
                Dim TemplateVersion As String = reader("TemplateVersion")
                Long.TryParse(reader("Version"), Me.Version)
                Me.SourceCode = reader("SourceCode").Replace("&#x9;", vbTab)
                ' The property is passed ByRef, so VB copies the result back even when parsing
                ' fails. A bad value therefore sets LastEditDate to DateTime.MinValue, and a bad
                ' Version becomes 0.
                Date.TryParse(reader("LastEditDate"), Me.LastEditDate)
                Me.LastEditUser = reader("LastEditUser")
                Me.Name = reader("Name")
                Me.TriggerEvent = CType(reader("TriggerEvent"), ScriptManager.Events)
                ' A missing or non-numeric TemplateVersion counts as 0 and is upgraded to the
                ' current template version, which is 4.
                ChangeVersion(CType(IIf(IsNumeric(TemplateVersion), TemplateVersion, 0), Integer), Me.TemplateVersion)


                ' Booleans are written as "True" or "False", which Boolean.TryParse accepts;
                ' anything else sets the flag to False.
                If Not Boolean.TryParse(reader("IsDisabled"), Me.IsDisabled) Then Me.IsDisabled = False
                If Not Boolean.TryParse(reader("IsLocked"), Me.IsLocked) Then Me.IsLocked = False


                ' Reads the child elements until the closing Script element, so the reader ends on
                ' that end tag. A LockInfo whose ProductVersion is not a decimal gets 0.
                If Not reader.IsEmptyElement() Then
                    Do
                        Dim save As Boolean = False
                        reader.Read()

                        Select Case reader.NodeType
                            Case Xml.XmlNodeType.Element
                                Select Case reader.LocalName
                                    Case "LockInfo" : save = False

                                        LockInfo = New LockInfo
                                        Me.LockInfo.ProductSKU = reader("ProductSKU")
                                        Me.LockInfo.Company = reader("Company")

                                        Me.LockInfo.Name = reader("Name")
                                        Me.LockInfo.Phone = reader("Phone")
                                        Me.LockInfo.Website = reader("Website")
                                        Me.LockInfo.Password = reader("Password")

                                        Dim ProductVersion As String = reader("ProductVersion")

                                        Dim tmpProductVersion As Decimal

                                        If Decimal.TryParse(ProductVersion, tmpProductVersion) Then
                                            Me.LockInfo.ProductVersion = tmpProductVersion
                                        Else
                                            Me.LockInfo.ProductVersion = 0
                                        End If

                                End Select
                        End Select
                    Loop Until reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Script"
                End If
            End If
        End Sub

        ''' <summary>
        ''' Only the version pairs listed here are converted; any other pair keeps the source as it
        ''' is. Screen scripts step through each template version in turn, while other scripts have
        ''' only the version 4 class wrapper added or taken off.
        ''' </summary>
        Private Sub ChangeVersion(ByVal FromVersion As Integer, ByVal ToVersion As Integer)
            If Not FromVersion = ToVersion Then

                If TriggerEvent = ScriptManager.Events.Screen Then


                    If FromVersion = 0 AndAlso ToVersion = 2 Then
                        ToV2()
                    ElseIf FromVersion = 2 AndAlso ToVersion = 0 Then
                        FromV2()
                    ElseIf FromVersion = 0 AndAlso ToVersion = 3 Then
                        ToV2()
                        ToV3()
                    ElseIf FromVersion = 3 AndAlso ToVersion = 0 Then
                        FromV2()
                        FromV3()
                    ElseIf FromVersion = 0 AndAlso ToVersion = 4 Then
                        ToV2()
                        ToV3()
                        ToV4()
                    ElseIf FromVersion = 4 AndAlso ToVersion = 0 Then
                        FromV4()
                        FromV3()
                        FromV2()
                    End If
                Else
                    If FromVersion = 4 AndAlso ToVersion = 0 Then
                        FromV4()
                    ElseIf FromVersion = 0 AndAlso ToVersion = 4 Then
                        ToV4()
                    End If
                End If
            End If

            ' These renames run on every load, even when the template version already matches.
            ' "DNA.Globals.ACTApp" must be replaced before "Globals.ACTApp"; in the other order
            ' the longer text would become "DNA.ActFwk".
            SourceCode = SourceCode.Replace("DNA.Globals.ACTApp", "ActFwk")
            SourceCode = SourceCode.Replace("Globals.ACTApp", "ActFwk")
            SourceCode = SourceCode.Replace("MetadataManager.MetadataManager", "MetadataManager")


        End Sub

        Private Sub ToV2()

            SourceCode = SourceCode.Replace(v0OnLoad, v2OnLoad)
            SourceCode = SourceCode.Replace(v0OnFieldChange, v2OnFieldChange)
            SourceCode = SourceCode.Replace(v0OnBeforeClose, v2OnBeforeClose)

        End Sub
        Private Sub FromV2()
            SourceCode = SourceCode.Replace(v2OnLoad, v0OnLoad)
            SourceCode = SourceCode.Replace(v2OnFieldChange, v0OnFieldChange)
            SourceCode = SourceCode.Replace(v2OnBeforeClose, v0OnBeforeClose)

        End Sub

        Private Sub ToV3()

        End Sub
        Private Sub FromV3()

        End Sub

        Private Sub ToV4()

            ' "Globals.X" becomes "MetadataManager.X". Code that already read
            ' "MetadataManager.Globals.X" then holds "MetadataManager.MetadataManager.X", which
            ' the collapse below reduces. ShowUpdatingForm is the one member sent back to Globals.
            SourceCode = SourceCode.Replace("Globals.", "MetadataManager.")

            SourceCode = SourceCode.Replace("MetadataManager.ShowUpdatingForm", "Globals.ShowUpdatingForm")

            SourceCode = SourceCode.Replace("MetadataManager.MetadataManager", "MetadataManager")


            Dim OldCode As String = ""
            Dim NewCode As String
            ' String.Split receives vbCrLf as a single Char, so it splits on the carriage return
            ' only and each following line starts with the line feed.
            For Each line As String In SourceCode.Split(vbCrLf)
                ' Removes the line feed left over from the split, so a trimmed line can still be
                ' compared exactly against the header text below.
                line = Trim(line).Replace(vbLf, "")
                ' Drops the old template header lines so the header written below is not repeated.
                ' Every other line, blank ones included, is indented by one tab to sit inside the
                ' generated class.
                If line <> "'***Click Insert Snippet above to get started***" Then
                    If line <> "'WARNING: Changing these scripts can cause instabilities in Act!.  Use Caution." Then
                        If line <> "'Click the Reset button above to set the script back to the default." Then
                            If line <> "'Template 1.29.2009" Then
                                If line <> "'Template 1.15.2009" Then 'Remove the version number
                                    OldCode &= vbTab & line & vbCrLf
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            NewCode = ""


            NewCode = "'***Click Insert Snippet above to get started***" & vbCrLf & _
        "'WARNING: Changing these scripts can cause instabilities in Act!.  Use Caution." & vbCrLf & _
        "'Click the Reset button above to set the script back to the default." & vbCrLf & _
        "'Template 8.13.2010" & vbCrLf & _
        vbCrLf & _
        "Imports ACT.UI" & vbCrLf & _
        "Imports ACT.Framework" & vbCrLf & _
        "Imports ACT.Framework.Contacts" & vbCrLf & _
        "Imports ACT.Framework.Companies" & vbCrLf & _
        "Imports ACT.Framework.Groups" & vbCrLf

            Select Case TriggerEvent
                Case ScriptManager.Events.Screen
                    ' The class name is cleaned the same way as GetMethodName; for example "Order
                    ' Form (Old)" gives "Order_Form_Old_Script". Each trigger type inherits its
                    ' own script base class.
                    NewCode &= "Public Class " & Me.Name.Replace(" ", "_").Replace("(", "").Replace(")", "").Replace("-", "_").Replace("/", "Slash") & "_Script : Inherits CustomEntityScriptBaseClass" & vbCrLf
                    NewCode &= OldCode & vbCrLf & vbCrLf
                    NewCode &= vbTab & "Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As Act.UI.ActApplication, ByVal SubEntityForm As SubEntityForm, ByVal MetadataManager As MetadataManager)" & vbCrLf
                    NewCode &= vbTab & vbTab & "MyBase.New(ACTFwk, ACTUI, SubEntityForm, MetadataManager)" & vbCrLf
                    NewCode &= vbTab & "End Sub" & vbCrLf & vbCrLf
                    NewCode &= "End Class"
                Case ScriptManager.Events.ACT
                    NewCode &= "Public Class " & Me.Name.Replace(" ", "_").Replace("(", "").Replace(")", "").Replace("-", "_").Replace("/", "Slash") & "_Script : Inherits ACTScriptBaseClass" & vbCrLf
                    NewCode &= OldCode & vbCrLf & vbCrLf
                    NewCode &= vbTab & "Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As Act.UI.ActApplication, ByVal MetadataManager As MetadataManager)" & vbCrLf
                    NewCode &= vbTab & vbTab & "MyBase.New(ACTFwk, ACTUI, MetadataManager)" & vbCrLf
                    NewCode &= vbTab & "End Sub" & vbCrLf & vbCrLf
                    NewCode &= "End Class" & vbCrLf & vbCrLf
                Case ScriptManager.Events.ExitField
                    NewCode &= "Public Class " & Me.Name.Replace(" ", "_").Replace("(", "").Replace(")", "").Replace("-", "_").Replace("/", "Slash") & "_Script : Inherits ExitFieldScriptBaseClass" & vbCrLf
                    NewCode &= OldCode & vbCrLf & vbCrLf
                    NewCode &= vbTab & "Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As Act.UI.ActApplication, ByVal MetadataManager As MetadataManager)" & vbCrLf
                    NewCode &= vbTab & vbTab & "MyBase.New(ACTFwk, ACTUI, MetadataManager)" & vbCrLf
                    NewCode &= vbTab & "End Sub" & vbCrLf & vbCrLf
                    NewCode &= "End Class" & vbCrLf & vbCrLf
            End Select

            SourceCode = NewCode

        End Sub
        Private Sub FromV4()
            SourceCode.Replace("MetadataManager.", "Globals.")


        End Sub

        ''' <summary>
        ''' Spaces and dashes become underscores, parentheses are removed and "/" becomes "Slash";
        ''' for example "Sales (East)-2" gives "Sales_East_2".
        ''' </summary>
        Private Function GetMethodName(ByVal Name As String) As String
            GetMethodName = Name.Replace(" ", "_").Replace("(", "").Replace(")", "").Replace("-", "_").Replace("/", "Slash")
        End Function

    End Class

End Namespace
