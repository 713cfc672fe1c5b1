Imports System.ComponentModel
Imports Act
Imports Act.Framework.MutableEntities

''' <summary>
'''   Provides a specialized field descriptor to allow viewing from the property grid
'''   without the possibility of accidental manipulation.
''' </summary>
Public Class CustomEntityCompanyFieldDescriptor : Inherits PropertyDescriptor

	''' <summary>
	'''		Initializes a new instance of the class.
	''' </summary>
	Public Sub New(ByVal name As String, ByVal attr() As Attribute)
		' Always registered as CustomCompanyFD; the name argument is not used.
		MyBase.New("CustomCompanyFD", attr)
	End Sub
	''' <summary>
	'''		Gets whether a field can be reset.
	''' </summary>
	Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
		Return False
	End Function
	''' <summary>
	'''		Gets the component type of this field.
	''' </summary>
	Public Overrides ReadOnly Property ComponentType() As System.Type
		Get
            ' GetValue casts the component to CustomSubEntity, so any other MutableEntity throws
            ' InvalidCastException.
            Return GetType(MutableEntity)
		End Get
	End Property
	''' <summary>
	'''		Gets the friendly name of this field.
	''' </summary>
	Public Overrides ReadOnly Property DisplayName() As String
		Get
			Return "Company"
		End Get
	End Property
	''' <summary>
	'''		Gets the value of the field for this component.
	''' </summary>
	Public Overrides Function GetValue(ByVal component As Object) As Object
		' Obtain the actual entity.
		Dim cse As Framework.CustomEntities.CustomSubEntity = CType(component, Framework.CustomEntities.CustomSubEntity)

		' Obtain the linked companies.
		Dim companies As Framework.Companies.CompanyList = cse.GetCompanies(Nothing)
		' A missing or empty company list shows "(none)".
		If companies IsNot Nothing AndAlso companies.Count > 0 Then
			Dim companyNames As String = ""
			For Each c As Framework.Companies.Company In companies
				companyNames &= c.Name & ", "
			Next
			' Removes the trailing ", ". Count > 0 guarantees the separator is present, so "A, B,
			' " becomes "A, B".
			companyNames = companyNames.Substring(0, companyNames.Length - 2)
			Return companyNames
		Else
			Return "(none)"
		End If
	End Function
	''' <summary>
	'''		Gets whether the value of this field is read-only.
	''' </summary>
	Public Overrides ReadOnly Property IsReadOnly() As Boolean
		Get
			' The grid cannot edit this property, and SetValue and ResetValue do nothing.
			Return True
		End Get
	End Property
	''' <summary>
	'''		Gets the type of this field.
	''' </summary>
	Public Overrides ReadOnly Property PropertyType() As System.Type
		Get
			Return GetType(String)
		End Get
	End Property
	''' <summary>
	'''		Resets the property value.
	''' </summary>
	Public Overrides Sub ResetValue(ByVal component As Object)

	End Sub
	''' <summary>
	'''		Sets the property value.
	''' </summary>
	Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

	End Sub
	''' <summary>
	'''		Gets whether the property value should be serialized.
	''' </summary>
	Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
		Return False
	End Function

End Class
