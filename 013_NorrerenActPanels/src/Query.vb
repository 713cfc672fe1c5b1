' Turns saved lookup text into an array of Act lookup criteria and rewrites date criteria for use.
' LoadFromXML drops the text's first three characters and reads the rest as bytes. It tries
' ParseXMLLookupCriteria first, which calls LookupManager's non-public ReadLookupCriteria through
' reflection. If that returns Nothing, LoadFromXML rewinds the stream and uses the public
' LoadLookupCriteria. GetRealDates builds a new array in the same order.
Imports Act.Framework

Public Class Query

    ''' <summary>
    ''' A criterion is copied only when its column type is one of two enum values, its operator is
    ''' not in the excluded set, and its value is not "Today" or "Nothing". The copy's Value becomes
    ''' the string form of GetDateFromString's result. Every other criterion is passed through as
    ''' the same object.
    ''' </summary>
    Public Shared Function GetRealDates(ByVal Criteria As Act.Framework.Lookups.Criteria()) As Act.Framework.Lookups.Criteria()
        Dim ActCriteria As New ArrayList
        For Each Crit As Act.Framework.Lookups.Criteria In Criteria
            If Crit.Column.Column.DataType.DataTypeEnum = CType(10, Act.Framework.MetaData.DataTypeEnum) _
                    OrElse Crit.Column.Column.DataType.DataTypeEnum = CType(12, Act.Framework.MetaData.DataTypeEnum) Then
                If Crit.Operator <> CType(12, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(13, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(15, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(16, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(17, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(18, Act.Framework.Lookups.OperatorEnum) _
                        AndAlso Crit.Operator <> CType(19, Act.Framework.Lookups.OperatorEnum) Then

                    If Crit.Value.ToString <> "Today" AndAlso Crit.Value.ToString <> "Nothing" Then
                        Dim NewCrit As New Act.Framework.Lookups.Criteria(Crit.LogicalOperator, Crit.LeftParentheses, Crit.RightParentheses, Crit.Column, Crit.Operator, Crit.Value, Crit.Value2)
                        NewCrit.Value = Norreren.Globals.GetDateFromString(Crit.Value).ToString
                        ActCriteria.Add(NewCrit)
                    Else
                        ActCriteria.Add(Crit)
                    End If

                Else
                    ActCriteria.Add(Crit)
                End If
            Else
                ActCriteria.Add(Crit)
            End If
        Next
        Return DirectCast(ActCriteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())
    End Function

    Public Shared Function LoadFromXML(ByVal ACTApp As ActFramework, ByVal XML As String) As Act.Framework.Lookups.Criteria()
        ' Text of three characters or fewer returns Nothing with no parsing.
        If XML.Length > 3 Then
            ' The saved text holds the lookup's UTF-8 bytes one character each (Latin-1), so
            ' Latin-1 gives those bytes back and non-ASCII characters stay intact.
            Dim ByteStream As New System.IO.MemoryStream(System.Text.Encoding.GetEncoding(28591).GetBytes(XML.Substring(3)))
            Dim CriteriaArray As New ArrayList
            Dim Criteria As Act.Framework.Lookups.Criteria() = ParseXMLLookupCriteria(New System.Xml.XmlTextReader(ByteStream))
            If Criteria Is Nothing Then
                ' The failed parse consumed part of the stream, so the fallback loader must start
                ' again from the first byte.
                ByteStream.Position = 0
                Criteria = ACTApp.Lookups.LoadLookupCriteria(ByteStream)
            End If
            Return Criteria
        End If
        Return Nothing
    End Function

    Private Shared Function ParseXMLLookupCriteria(ByVal rdr As System.Xml.XmlTextReader) As Act.Framework.Lookups.Criteria()
        Dim Criteria As Act.Framework.Lookups.Criteria()
        Try
            rdr.WhitespaceHandling = Xml.WhitespaceHandling.None
            rdr.XmlResolver = Nothing
            rdr.Read()
            ' The expected shape is a lookups root wrapping one lookup element, and
            ' ReadLookupCriteria reads what lies between them.
            rdr.ReadStartElement("lookups")
            rdr.ReadStartElement("lookup")
            ' The False argument and the reader are passed straight to the non-public instance
            ' method. A rename or signature change there raises an exception here, and the catch
            ' below handles it.
            Criteria = CType(GetType(Act.Framework.Lookups.LookupManager).GetMethod("ReadLookupCriteria", _
        Reflection.BindingFlags.NonPublic Or _
        Reflection.BindingFlags.Instance).Invoke(ACTApp.Lookups, New Object() {rdr, False}), Act.Framework.Lookups.Criteria())
            rdr.ReadEndElement()
            rdr.ReadEndElement()
        Catch ex As System.Exception
            Logging.WriteToLog(ex.ToString, Logging.DiagnosticLevel.WarningLog, ex)
            Criteria = Nothing
        End Try
        Return Criteria
    End Function
End Class
