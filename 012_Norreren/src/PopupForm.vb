Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Borderless form that fades in and closes itself when the mouse moves over another control of
''' this application, using an application-wide message filter while shown.
''' </summary>
Public Class PopupForm
    Implements IMessageFilter

#Region "Private Declarations"
    Private tmrTransparency As Timer = New Timer
    ''' <summary>
    ''' Setting this to False keeps the popup open no matter where the mouse moves.
    ''' </summary>
    Private _AllowClose As Boolean = True
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Events"

    Private Sub PopupForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Remove the message filter that we added earlier
        Application.RemoveMessageFilter(Me)
    End Sub


#End Region

#Region "Properties"
    Public Property AllowClose() As Boolean
        Get
            Return _AllowClose
        End Get
        Set(ByVal Value As Boolean)
            _AllowClose = Value
        End Set
    End Property
#End Region

#Region "Event Handlers"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub QuickDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Adjust the form so it won't go off the screen
            If Me.Right > Screen.GetWorkingArea(Me.Location).Right Then
                ' Example: with a working area right edge of 1920, a width of 300 and Left at
                ' 1700, Left becomes 1620.
                Me.Left = Screen.GetWorkingArea(Me.Location).Right - Me.Width
            End If
            If Me.Bottom > Screen.GetWorkingArea(Me.Location).Bottom Then
                Me.Top = Screen.GetWorkingArea(Me.Location).Bottom - Me.Height
            End If

            'Make the form close when the mouse moves over anything else
            Application.AddMessageFilter(Me)

            'Increase the opacity slowly to create a fade-in effect
            AddHandler tmrTransparency.Tick, AddressOf Me.tmrTransparency_Tick
            ' The fade only shows if Opacity is below 1 before Load. At 1 the first tick stops the
            ' timer.
            tmrTransparency.Interval = 5
            tmrTransparency.Start()
        Catch ex As Exception
            ' If anything fails, the form is shown fully opaque.
            Me.Opacity = 1
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub QuickDate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Application.RemoveMessageFilter(Me)
        RemoveHandler tmrTransparency.Tick, AddressOf Me.tmrTransparency_Tick
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub tmrTransparency_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Starting from 0, ten steps of 0.1 pass 0.96, and the following tick stops the timer.
            If Me.Opacity <= 0.96 Then
                Me.Opacity += 0.1
            Else
                tmrTransparency.Stop()
            End If
        Catch ex As Exception
            Me.Opacity = 1
        End Try
    End Sub

#End Region

#Region "Implements IMessageFilter"
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Select Case m.Msg
            ' Only WM_MOUSEMOVE acts. The other cases are empty, and VB cases do not fall through.
            Case &H100 ' WM_KEYDOWN - Posted to the window with the keyboard focus when a nonsystem key is pressed.
            Case &H101 ' WM_KEYUP - Posted to the window with the keyboard focus when a nonsystem key is released.
            Case &H201 ' WM_LBUTTONDOWN - Posted when the user presses the left mouse button.
            Case &H202 ' WM_LBUTTONUP - Posted when the user releases the left mouse button.
            Case &H200 ' WM_MOUSEMOVE - Posted to a window when the cursor moves.
                'If the mouse moves over something that is NOT this window, then close it
                Dim QuickDateTemp As Control = Control.FromHandle(m.HWnd)
                ' Windows with no control in this application give Nothing and never close the
                ' popup. Hovering a CalendarPopup or MonthCalendar also keeps it open.
                If Not QuickDateTemp Is Nothing AndAlso Me.AllowClose AndAlso QuickDateTemp.GetType() IsNot GetType(CalendarPopup) AndAlso QuickDateTemp.GetType() IsNot GetType(MonthCalendar) Then
                    ' IsHandleEqual searches the popup and all nested children, so movement inside
                    ' the popup never closes it.
                    If Not IsHandleEqual(m.HWnd, Me) Then Me.Close()
                End If
        End Select

        ' Returning False lets every message reach its target, so the filter only observes.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function IsHandleEqual(ByVal Handle As IntPtr, ByVal C As Control) As Boolean
        If C.Handle = Handle Then
            Return True
        Else
            For Each Child As Control In C.Controls
                If IsHandleEqual(Handle, Child) Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

#End Region
End Class
