' Hosts Act!'s own contact detail view inside a panel by loading it through reflection from the
' Act! install folder and embedding it as a borderless child form. The assembly, type and view are
' cached in shared fields, so calls reuse one view until it is disposed or a rebuild is requested.
' ChangeLayout briefly switches Act!'s contact-detail layout to build a new view with it, then
' restores the previous layout. It records the name in CurrentLayoutName, so a later call with the
' same name does nothing.
Imports System.Reflection

Imports Act.UI
Imports Act.UI.LayoutDesigner

Public Class ACTViews

    ''' <summary>
    ''' These shared fields are filled on first use and reused by every panel in the process.
    ''' </summary>
    Private Shared asmContactDetailView As Reflection.Assembly
    Private Shared tCV As System.Type
    Private Shared CV As IContactDetailView

    Private Shared _CurrentLayoutName As String
    Public Shared Property CurrentLayoutName() As String
        Get
            Return _CurrentLayoutName
        End Get
        Set(ByVal Value As String)
            _CurrentLayoutName = Value
        End Set
    End Property

    ' gets Act's own contact detail view
    Public Shared Function GetContactDetailsView(ByVal Recreate As Boolean) As IContactDetailView
        ' A new view is built when none exists, when the caller asks for one, or when the cached
        ' one has been disposed.
        If CV Is Nothing OrElse Recreate OrElse CType(CV, Control).IsDisposed Then
            If asmContactDetailView Is Nothing Then
                asmContactDetailView = Reflection.Assembly.LoadFile(Globals.ACTInstallPath & "\act.ui.contacts.views.dll")
            End If
            If (tCV Is Nothing) Then
                Try
                    ' The lookup ignores case and throws if the type is missing; on failure tCV
                    ' stays Nothing, so the next call tries again.
                    tCV = asmContactDetailView.GetType("Act.UI.ContactViews.ContactDetailView", True, True)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If

            ' The ViewAgent is created through a non-public constructor that takes the Act! UI
            ' object.
            Dim va As ViewAgent = CType(Globals.ACTUI.GetType().Assembly.CreateInstance("ACT.UI.ViewAgent", True, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Object() {Globals.ACTUI}, Globalization.CultureInfo.CurrentCulture, Nothing), ViewAgent)

            CV = CType(Activator.CreateInstance(tCV), Act.UI.IContactDetailView)

            ' clear context menus since we do not need them
            CType(tCV.InvokeMember("contextMenu", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField, Nothing, CV, New Object() {}), ContextMenu).MenuItems.Clear()

            ' The view is loaded and initialized and shows the user's own record before it is
            ' turned into a borderless child; TopLevel must be False before the form can be added
            ' to another control's Controls.
            CType(CV, IPlugin).OnLoad(Globals.ACTUI)
            CType(CV, IView).Initialize(va)
            CType(CV, IContactView).ShowMyRecord()
            CType(CV, Form).TopLevel = False
            CType(CV, Form).Dock = DockStyle.Fill
            CType(CV, Form).FormBorderStyle = FormBorderStyle.None
            CType(CV, Form).Visible = True
        End If
        Return CV
    End Function
    ''' <summary>
    ''' Does nothing for an empty name, or for the name already recorded as current.
    ''' </summary>
    Public Shared Sub ChangeLayout(ByVal Control As Control, ByVal LayoutName As String)
        Try
            ' if no layout is given then exit
            If (LayoutName Is Nothing) OrElse (LayoutName = "") Then Return
            ' if layout is given and is current do nothing
            If (LayoutName = CurrentLayoutName) Then Return

            Dim OldLayout As LayoutFileInfo = Globals.ACTUI.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ContactDetail)

            If (LayoutName <> "") Then
                Dim NewLayout As New LayoutFileInfo

                ' If no available layout has the name, NewLayout stays a new empty LayoutFileInfo;
                ' if several match, the last one wins.
                For Each l As LayoutFileInfo In Globals.ACTUI.UILayoutDesignerManager.GetAvailableLayouts(LayoutType.ContactDetail)
                    If l.layoutName = LayoutName Then NewLayout = l
                Next

                ' old and new layout are different 
                If (CurrentLayoutName = "" AndAlso OldLayout.layoutName <> NewLayout.layoutName) OrElse _
                   (CurrentLayoutName <> "" AndAlso CurrentLayoutName <> NewLayout.layoutName) Then

                    ' The old embedded view is removed before the rebuilt one is added.
                    Control.Controls.Clear()
                    If Not Globals.ACTUI.UILayoutDesignerManager.SetCurrentLayout(NewLayout) Then WriteToLog("Could not load layout")
                    Control.Controls.Add(GetContactDetailsView(True))

                    CurrentLayoutName = LayoutName
                    ' The previous layout is restored, so only the embedded view uses the new
                    ' layout.
                    Globals.ACTUI.UILayoutDesignerManager.SetCurrentLayout(OldLayout)
                End If
            End If
        Catch ex As Exception
            ' Any error is logged and swallowed, which can leave the control empty if it occurred
            ' after the Clear.
            WriteToLog("", , ex)
        End Try
    End Sub
End Class
