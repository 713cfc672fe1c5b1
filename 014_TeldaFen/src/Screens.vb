' Panel that passes its metadata manager to the base panel and, on the design-screens link click,
' opens a modal DefineScreens dialog over that same manager.
#Region " Imports "

#End Region

Public Class Screens
    Inherits BaseEntityManagerPanel

#Region " Private Members "
#End Region

#Region " Shared Members "
#End Region

#Region " Constructors "

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)
        InitializeComponent()
    End Sub

#End Region

#Region " Destructors "
#End Region

#Region " Events "

    Private Sub lnkDesignScreens_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDesignScreens.LinkClicked
        'Show the design screens dialog
        Using dlgDefineScreens As New DefineScreens(Me.MetadataManager)
            ' Blocks until closed, after which Using disposes the dialog.
            dlgDefineScreens.ShowDialog()
        End Using
    End Sub

#End Region

End Class
