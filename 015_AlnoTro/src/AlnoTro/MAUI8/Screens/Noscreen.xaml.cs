using CommunityToolkit.Maui.Views;
using AlnoTro.MAUI8.exceptions;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI8.Screens;

public partial class Noscreen : ContentView
{
}
