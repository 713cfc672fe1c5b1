''' <summary>
''' A dialog for viewing and editing the lock details of an ILockableItem, which must be assigned
''' before the form loads. On load it fills the fields from the item's LockInfo, decrypting the
''' stored password. On OK it validates the input, then SetLockInfoForItem writes the fields back
''' and encrypts the password with the same shared key. EnableDisableFields makes the controls
''' editable only while the item is not locked. Pressing Enter in the password box can mark the item
''' manually unlocked and re-run that check.
''' </summary>
Public Class LockItem
    Inherits TeldaFen.BaseDialog

    Public Property Item As ILockableItem
    Private Sub LockTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without an assigned Item there is nothing to show, so the dialog closes right away.
        If Me.Item Is Nothing Then
            MsgBox("No lockable item was selected")
            Me.Close()
            Exit Sub
        End If
        ' For an item that is already locked, every lock control is disabled, so the dialog opens
        ' read-only.
        EnableDisableFields()
        Me.chkLock.Checked = Me.Item.IsLocked()

        If Me.Item.LockInfo IsNot Nothing Then
            Me.txtSKU.Text = Item.LockInfo.ProductSKU
            Me.txtCompany.Text = Item.LockInfo.Company
            Me.txtName.Text = Item.LockInfo.Name
            Me.txtPhone.Text = Item.LockInfo.Phone
            Me.txtWebsite.Text = Item.LockInfo.Website
            ' The password is stored encrypted with LockInfo.Key and is decrypted here only for
            ' display.
            Me.txtItemPassword.Text = Encryption.Decrypt(Item.LockInfo.Password, LockInfo.Key)
        End If

    End Sub
    Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.btnOK_Click(sender, e)

        If Me.chkLock.Checked Then
            ' Locking requires all five contact fields, while the password is optional but must be
            ' confirmed.
            If String.IsNullOrEmpty(Me.txtSKU.Text) OrElse String.IsNullOrEmpty(Me.txtCompany.Text) OrElse _
                String.IsNullOrEmpty(Me.txtName.Text) OrElse String.IsNullOrEmpty(Me.txtPhone.Text) OrElse _
                String.IsNullOrEmpty(Me.txtWebsite.Text) Then

                MsgBox("You must fill in all fields in order to lock a table.", MsgBoxStyle.Exclamation)
                ' Resetting DialogResult to None keeps the dialog open so the user can correct the
                ' input.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            If String.IsNullOrEmpty(Me.txtItemPassword.Text) Then
                If MsgBox("You have chosen to lock this table but not password protect it.  Are you sure you want to do this?", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            End If
        End If

        SetLockInfoForItem()
    End Sub
    Private Sub SetLockInfoForItem()
        Me.Item.IsLocked = Me.chkLock.Checked
        ' An existing LockInfo is reused when locking, but unchecking the box discards it along
        ' with all of its details.
        If Me.chkLock.Checked AndAlso Me.Item.LockInfo Is Nothing Then
            Me.Item.LockInfo = New LockInfo()
        ElseIf Not Me.chkLock.Checked Then
            Me.Item.LockInfo = Nothing
        End If

        If Me.Item.LockInfo IsNot Nothing Then
            Me.Item.LockInfo.ProductSKU = txtSKU.Text
            Me.Item.LockInfo.Company = txtCompany.Text
            Me.Item.LockInfo.Name = txtName.Text
            Me.Item.LockInfo.Phone = txtPhone.Text
            Me.Item.LockInfo.Website = txtWebsite.Text
            Me.Item.LockInfo.Password = Encryption.Encrypt(Me.txtItemPassword.Text, LockInfo.Key)
        End If
    End Sub
    Private Sub EnableDisableFields()
        Dim bEnabled As Boolean
        ' bEnabled starts as False, so for a locked item all seven controls, including chkLock,
        ' are disabled.
        If Not Me.Item.IsLocked Then bEnabled = True
        Me.chkLock.Enabled = bEnabled
        Me.txtSKU.Enabled = bEnabled
        Me.txtCompany.Enabled = bEnabled
        Me.txtName.Enabled = bEnabled
        Me.txtPhone.Enabled = bEnabled
        Me.txtWebsite.Enabled = bEnabled
        Me.txtItemPassword.Enabled = bEnabled
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Checks the typed text against the item's stored LockInfo; the fields are not written
            ' back until OK.
            If Me.Item.LockInfo IsNot Nothing Then
                ' An empty stored password accepts any typed text.
                If Me.Item.LockInfo.Password = "" OrElse _
                   Me.Item.LockInfo.VerifyPassword(Me.txtPassword.Text) Then
                    Me.Item.LockInfo.IsManuallyUnlocked = True
                    EnableDisableFields()
                End If
            End If
        End If
    End Sub
End Class
