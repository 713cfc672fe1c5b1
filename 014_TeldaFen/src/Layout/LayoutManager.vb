' Keeps a layout's screens in a dictionary keyed by screen name, created on first use of Screens.
' Screens are added by name, which creates an Original screen or returns the existing one, by
' passing a built Screen, or through CreateNewUltraScreen for a custom table. GetScreens returns a
' new list, so changing it leaves the dictionary untouched.
Option Explicit On
Option Strict On

Imports TeldaFen.Layout
Imports System.Collections.Generic

Namespace Layout
    Public Class LayoutManager
        Private _Screens As Dictionary(Of String, Screen)
        Private _MetadataManager As MetaDataManager

        Public Sub New(ByVal MetadataManager As MetaDataManager)
            _MetadataManager = MetadataManager
        End Sub

        Public ReadOnly Property MetadataManager() As MetaDataManager
            Get
                Return _MetadataManager
            End Get
        End Property

        Public ReadOnly Property Screens() As Dictionary(Of String, Screen)
            Get
                If _Screens Is Nothing Then _Screens = New Dictionary(Of String, Screen)
                Return _Screens
            End Get
        End Property
        Public ReadOnly Property GetScreens() As List(Of Screen)
            Get
                If Not _Screens Is Nothing Then
                    Dim screenList As New List(Of Screen)
                    For Each item As Screen In _Screens.Values
                        screenList.Add(item)
                    Next
                    Return screenList
                End If
                Return New List(Of Screen)
            End Get
        End Property

        ''' <summary>
        ''' When the name is already taken, the existing screen is returned as it is and its type is
        ''' not reset to Original.
        ''' </summary>
        Public Function AddScreen(ByVal Name As String) As Screen
            If Not Screens.ContainsKey(Name) Then
                Dim s As New Screen(MetadataManager)
                s.Name = Name
                Screens.Add(Name, s)
                s.ScreenType = Screen.ScreenTypes.Original
                Return s
            Else
                Return Screens(Name)
            End If

        End Function

        ''' <summary>
        ''' Dictionary.Add throws ArgumentException if a screen with the same name is already
        ''' registered.
        ''' </summary>
        Public Function AddScreen(ByVal Screen As Screen) As Screen
            Screens.Add(Screen.Name, Screen)
            Return Screen
        End Function

        Public Function CreateNewUltraScreen(ByVal Name As String, ByVal CustomTable As CustomTable) As Screen
            If Not Screens.ContainsKey(Name) Then
                Dim newScreen As New Screen(MetadataManager)
                newScreen.Name = Name
                newScreen.Table = CustomTable
                newScreen.ScreenType = Screen.ScreenTypes.Ultra
                ' The screen is configured and registered before its UltraScreen is serialized. An
                ' existing name returns that screen without configuring anything.
                newScreen.ConfigureNewDefaultUltraScreen()
                Screens.Add(Name, newScreen)
                newScreen.UltraScreen.Serialize()
                Return newScreen
            Else
                Return Screens(Name)
            End If
        End Function

        Public Sub RemoveScreen(ByVal Screen As Screen)
            If Screen IsNot Nothing Then
                ' Removal is by name, and an unknown name leaves the dictionary unchanged.
                Screens.Remove(Screen.Name)
                Screen = Nothing
            End If
        End Sub


    End Class

End Namespace
