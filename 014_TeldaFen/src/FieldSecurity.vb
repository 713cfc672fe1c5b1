' Hosts a library's non-public field-security page in a dialog for the FieldDescriptor assigned to
' Field. On load, reflection sets the descriptor's private recordType to 1 and builds the page and
' an update process from the framework and that field. It then wires the page, the process and a
' define-fields dialog together, calls the page's OnFocus method and docks the page to fill the
' form. On closing, recordType is set to -1. Field must be assigned before the form loads, or the
' load handler fails on a null reference.
Imports Act.Framework.Database
Imports System.Reflection
Imports Act.Framework
Imports Act.UI

Public Class FieldSecurity
    Inherits BaseDialog

#Region " Declarations "

    Private _MetadataManager As MetaDataManager
    Private _Field As FieldDescriptor
  
#End Region

#Region " Constructor "

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _MetadataManager = MetadataManager

    End Sub

#End Region

#Region " Properties "


    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
        
    End Property

    Public Property Field() As FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal value As FieldDescriptor)
            _Field = value
        End Set
    End Property
#End Region

    Private Sub FieldSecurity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ShowCancelButton = False
        Me.Field.GetType().GetField("recordType", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Me.Field, 1)
        Dim wizard As New Act.UI.Database.DefineFieldsDialog(MetadataManager.ActFwk)
        Dim fsType As Type = GetType(ActApplication).Assembly.GetType("Act.UI.Database.Pages.FieldSecurityPage")

        ' InvokeMember with CreateInstance and no member name calls the constructor that takes the
        ' framework and field arguments, including a non-public one.
        Dim pageObject As UserControl = CType(fsType.InvokeMember(Nothing, BindingFlags.CreateInstance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly, Nothing, Nothing, New Object() {MetadataManager.ActFwk, Me.Field}), UserControl)

        Dim upType As Type = GetType(ActApplication).Assembly.GetType("Act.UI.Database.UpdateFieldProcess")
        Dim process As Object = upType.InvokeMember(Nothing, BindingFlags.CreateInstance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly, Nothing, Nothing, New Object() {MetadataManager.ActFwk, Me.Field})

        ' The page's private updateProcess and wizard fields get these objects, and the wizard's
        ' CurrentProcess is set to the same process instance.
        fsType.GetField("updateProcess", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(pageObject, process)
        fsType.GetField("wizard", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(pageObject, wizard)
        wizard.CurrentProcess = CType(process, Act.UI.Database.UIProcess)

        fsType.GetMethod("OnFocus", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pageObject, New Object() {})

        pageObject.Dock = DockStyle.Fill
        Me.Controls.Add(pageObject)

    End Sub

    Private Sub FieldSecurity_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FormClosing
        ' Sets the recordType that the load handler set to 1 back to -1.
        Me.Field.GetType().GetField("recordType", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Me.Field, -1)
    End Sub
End Class
