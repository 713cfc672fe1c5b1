using CommunityToolkit.Maui.Views;
using AlnoTro.MAUI8.exceptions;
using Microsoft.Maui.Controls;
using static AlnoTro.MAUI8.DataStorageService;

namespace AlnoTro.MAUI8.Screens;

public partial class Users : ContentView
{ 

}
