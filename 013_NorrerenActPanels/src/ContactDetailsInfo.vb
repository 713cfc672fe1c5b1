''' <summary>
''' Describes a dashboard panel that shows the contact details view, listed under the "Contact"
''' group with a fixed name and description. It is offered only when the version check passes and
''' the ACT UI exists. It supplies no data: Components always returns Nothing and ignores
''' assignments, and there is no date field.
''' </summary>
Public Class ContactDetailsInfo
	Inherits ACTEntityComponent

	Public Sub New()

	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Contact Details"
		End Get
	End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return "This will display the Contact Details view within your dashboard panel."
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayGroup As String
		Get
			Return "Contact"
		End Get
	End Property

	Public Overrides ReadOnly Property ComponentType As Globals.ComponentTypes
		Get
			Return Globals.ComponentTypes.ContactDetails
		End Get
	End Property

	Public Overrides ReadOnly Property IsAllowed As Boolean
		Get
			Return Globals.IsVersionAllowed AndAlso Globals.ACTUI IsNot Nothing
		End Get
	End Property

	Public Overrides Property Components As System.Collections.ICollection
		Get
			Return Nothing
		End Get
		Set(ByVal value As System.Collections.ICollection)

		End Set
	End Property

	Public Overrides ReadOnly Property DateField As ACTField
		Get
			Return Nothing
		End Get
	End Property
End Class
