using CommunityToolkit.Maui.Views;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.Helpers;
using AlnoTro.MAUI7.Models;
using AlnoTro.MAUI7.Services;
using AlnoTro.MAUI7.ViewModels;
using AlnoTro.MAUI7.Views.Popups;
using AlnoTro.MAUI7.Views.Popups.ModalPopups;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Graphics;
using Microsoft.UI.Xaml.Shapes;
using Newtonsoft.Json;
using Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific;
using Telerik.Data.Core;
using Telerik.Maui.Controls.Compatibility;
using Windows.UI.WebUI;

namespace AlnoTro.MAUI7.Views;

public partial class ItemEditorView3 : ContentView
{

	/// <summary>
	/// Typed view of BindingContext; the "as" cast yields null when the context is unset or of
	/// another type, so callers must check before use.
	/// </summary>
	ItemEditorViewModel3 ViewModel => base.BindingContext as ItemEditorViewModel3;

}
