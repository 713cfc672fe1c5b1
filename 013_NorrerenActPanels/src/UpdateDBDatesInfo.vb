''' <summary>
''' Admin component that is offered only for Act! demo databases and supplies no list data of its
''' own: Components returns Nothing and ignores assignments, and DateField is Nothing.
''' </summary>
Public Class UpdateDBDatesInfo
    Inherits ACTEntityComponent

#Region " Property "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Update Database Dates"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Update the dates in an Act! demo database."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Admin"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.UpdateDBDates
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' Requires the version check and the Act! UI. The database name is upper-cased before
            ' searching for "DEMO", so a database named "ActDemo" becomes "ACTDEMO" and qualifies,
            ' while a name without those letters in sequence does not.
            If Globals.IsVersionAllowed AndAlso Globals.ACTUI IsNot Nothing Then
                If UCase(Globals.ACTApp.CurrentDatabase).IndexOf("DEMO") <> -1 Then
                    Return True
                End If
                Return False
            Else
                Return False
            End If
        End Get
    End Property

#End Region

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Collections.ICollection)

        End Set
    End Property

    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            Return Nothing
        End Get
    End Property
End Class
