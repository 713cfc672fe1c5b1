Imports System.Reflection

Partial Public Class Globals

    ''' <summary>
    ''' The kinds of data component that the plug-ins supply.
    ''' </summary>
    Public Enum ComponentTypes
        Opportunity
        Activity
        History
        Note
        Contact
        Company
        Product
        ContactQuery
        OpportunityQuery
        Group
        User
        Sync
        PridelorReferral
        CustomSubEntity
        CompanyQuery
        IconMargin
        GroupQuery
        ContactAdvancedQuery
        CustomSubEntityAdvancedQuery
        OpportunityAdvancedQuery
        CompanyAdvancedQuery
        GroupAdvancedQuery
        NoteAdvancedQuery
        HistoryAdvancedQuery
        ActivityAdvancedQuery
        ContactDetails
        ACTCalendar
        UpdateDBDates
        JalbeDorMembershipAdvancedQuery
        ProductAdvancedQuery
        CustomOLEDBQuery
        NONE
    End Enum

    ''' <summary>
    ''' Opens a new Outlook message to ToEmail for the user to finish and send. A failure is logged
    ''' and tried once more while TimesRun is 0.
    ''' </summary>
    Public Shared Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String, ByVal TimesRun As Integer) As Boolean
        Try
            Dim o As Object = CreateByProgId("Outlook.Application")
            Dim m As Object = o.CreateItem(0)
            m.To = ToEmail
            m.Subject = Subject
            m.Body = Message
            m.Display()
            Return True
        Catch ex As Exception
            Logging.WriteToLog("Could not create Outlook email.", Logging.DiagnosticLevel.WarningLog, ex)
            If TimesRun = 0 Then Return SendEmailViaOutlook(ToEmail, Subject, Message, TimesRun + 1)
            MsgBox("Could not create an Outlook email: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the class whose ProgId attribute or full name is ProgId from the loaded assemblies or
    ''' those beside this one; else asks CreateObject.
    ''' </summary>
    Friend Shared Function CreateByProgId(ByVal ProgId As String) As Object
        Dim Assemblies As New List(Of Assembly)(AppDomain.CurrentDomain.GetAssemblies())
        Try
            For Each f As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(Globals).Assembly.Location), "*.dll")
                Try
                    Assemblies.Add(Assembly.LoadFrom(f))
                Catch
                End Try
            Next
        Catch
        End Try
        For Each a As Assembly In Assemblies
            Dim Types() As Type
            Try
                Types = a.GetTypes()
            Catch ex As ReflectionTypeLoadException
                Types = ex.Types
            Catch
                Continue For
            End Try
            For Each t As Type In Types
                If t Is Nothing OrElse t.IsAbstract OrElse t.IsInterface Then Continue For
                Dim p As Runtime.InteropServices.ProgIdAttribute = Attribute.GetCustomAttribute(t, GetType(Runtime.InteropServices.ProgIdAttribute))
                If (p IsNot Nothing AndAlso p.Value = ProgId) OrElse t.FullName = ProgId Then Return Activator.CreateInstance(t)
            Next
        Next
        Return CreateObject(ProgId)
    End Function

End Class
