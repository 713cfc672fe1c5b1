Imports System.Xml.Serialization

Namespace ReportService

    ''' <summary>
    ''' The report service's account of one company and serial number.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class Account
        Public Property AccountId As String
        Public Property CompanyName As String
        Public Property SerialNumber As String
    End Class

    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class User
        Public Property UserId As String
        Public Property AccountId As String
        Public Property Name As String
        Public Property IsActive As Boolean
    End Class

    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class WebImage
        Public Property Data As Byte()
    End Class

    ''' <summary>
    ''' One uploaded HTML report with its images.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class WebPage
        Public Property id As String
        Public Property title As String
        Public Property styles As String
        Public Property html As String
        Public Property category As String
        Public Property Size As Long
        Public Property RemoteComputerName As String
        Public Property DatabaseName As String
        Public Property UserName As String
        Public Property Images As WebImage()
    End Class

    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Enum ReturnStatus
        Success
        Exception
        ErrorValidatingUser
        SerialNumberNotFound
        SerialNumberExpired
    End Enum

    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class ReturnValue
        Public Property Status As ReturnStatus
        Public Property ExceptionMessage As String
    End Class

    ''' <summary>
    ''' The result of one asynchronous call of the service.
    ''' </summary>
    Public Class ServiceCompletedEventArgs(Of T)
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private ReadOnly results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As T
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), T)
            End Get
        End Property
    End Class

    Public Delegate Sub ValidateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateUserCompletedEventArgs)
    Public Class ValidateUserCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub GetSNExpirationDateCompletedEventHandler(ByVal sender As Object, ByVal e As GetSNExpirationDateCompletedEventArgs)
    Public Class GetSNExpirationDateCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub UploadHTMLCompletedEventHandler(ByVal sender As Object, ByVal e As UploadHTMLCompletedEventArgs)
    Public Class UploadHTMLCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of ReturnValue)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub GetAccountUsersCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountUsersCompletedEventArgs)
    Public Class GetAccountUsersCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of User())
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub GetNumberOfLicensesCompletedEventHandler(ByVal sender As Object, ByVal e As GetNumberOfLicensesCompletedEventArgs)
    Public Class GetNumberOfLicensesCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of Integer)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub GetCategoriesByAccountIdCompletedEventHandler(ByVal sender As Object, ByVal e As GetCategoriesByAccountIdCompletedEventArgs)
    Public Class GetCategoriesByAccountIdCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of String())
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub AccountExistsCompletedEventHandler(ByVal sender As Object, ByVal e As AccountExistsCompletedEventArgs)
    Public Class AccountExistsCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub UserExistsCompletedEventHandler(ByVal sender As Object, ByVal e As UserExistsCompletedEventArgs)
    Public Class UserExistsCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub IsUserActiveCompletedEventHandler(ByVal sender As Object, ByVal e As IsUserActiveCompletedEventArgs)
    Public Class IsUserActiveCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of Boolean)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub CreateAccountCompletedEventHandler(ByVal sender As Object, ByVal e As CreateAccountCompletedEventArgs)
    Public Class CreateAccountCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of Account)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Delegate Sub CreateUserCompletedEventHandler(ByVal sender As Object, ByVal e As CreateUserCompletedEventArgs)
    Public Class CreateUserCompletedEventArgs : Inherits ServiceCompletedEventArgs(Of User)
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

End Namespace
