''' <summary>
''' Offers a KPI display style, with type "KPI" and name "ACTKPI", that a panel accepts only when
''' the version is allowed and its component is of panel type "ACT Panel" with at least one KPI;
''' ComponentType reads the type from the style's component as an IACTDataComponent.
''' </summary>
Public Class ACTUltraKPI
    Inherits Norreren.UltraKPIControl

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "KPI"
        End Get
    End Property
    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "ACTKPI"
        End Get
    End Property
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        If Globals.IsVersionAllowed AndAlso Panel.Component IsNot Nothing AndAlso Panel.Component.PanelType = "ACT Panel" AndAlso Panel.Component.KPIs IsNot Nothing AndAlso Panel.Component.KPIs.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return CType(Me.Component, IACTDataComponent).ComponentType
        End Get
    End Property
End Class
