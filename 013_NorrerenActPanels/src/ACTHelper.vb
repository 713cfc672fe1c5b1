Public Class ACTHelper

#Region "ACT Helpers"

    Public Shared Function GetActivityPriorityFilterCriteria( _
                        ByVal ACTApp As Act.Framework.ActFramework, _
                        ByVal Priorities As String()) _
                        As Act.Framework.Activities.ActivityInFilterCriteria

        Dim j As String = 0
        ' The array gets one slot per input name, so an empty list gives an empty array. Unknown
        ' names are skipped without moving the index, and the array is trimmed to the matched
        ' count before it goes into the filter.
        Dim IntAppPriorities(Priorities.Length - 1) As Integer

        For Each Priority As String In Priorities
            Dim Item As Act.Framework.Activities.ActivityPriority = _
                ACTApp.Activities.GetActivityPriority(Priority)

            ' A name the framework doesn't recognize returns Nothing and is left out.
            If Not Item Is Nothing Then
                IntAppPriorities(j) = Item.Id
                j = j + 1
            End If
        Next
        ReDim Preserve IntAppPriorities(CInt(j) - 1)
        Return New Act.Framework.Activities.ActivityInFilterCriteria( _
            New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Priority), IntAppPriorities)
    End Function

    Public Shared Function GetActivityTypeFilterCriteria( _
                        ByVal ACTApp As Act.Framework.ActFramework, _
                        ByVal Types As String()) _
                        As Act.Framework.Activities.ActivityInFilterCriteria

        Dim i As Long = 0
        ' This uses the same sizing as the priority array and is trimmed the same way after the loop.
        Dim IntAppTypes(Types.Length - 1) As Integer

        For Each Type As String In Types
            Dim Item As Act.Framework.Activities.ActivityType = ACTApp.Activities.GetActivityType(Type)

            If Not Item Is Nothing Then
                IntAppTypes(i) = Item.ActivityTypeId
                i = i + 1
            End If
        Next
        ReDim Preserve IntAppTypes(CInt(i) - 1)
        Return New Act.Framework.Activities.ActivityInFilterCriteria( _
            New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.ActivityTypeId), IntAppTypes)
    End Function

#End Region

End Class
