''' <summary>
''' HasChanged is read-only outside the class; subclasses set it only through SetHasChanged.
''' </summary>
Public Class BaseDisplayStyleProperties

    ' common algorithm used by primary display style properties
    ' returns .HasChanged

    Private _HasChanged As Boolean

#Region "Public props"
    Public ReadOnly Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
    End Property
#End Region

#Region "Protected Procedures"
    Protected Sub SetHasChanged(ByVal Value As Boolean)
        _HasChanged = Value
    End Sub
#End Region
End Class
