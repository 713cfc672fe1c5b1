/*
 * Partial code-behind for a content view that exposes its binding context to the view's own code
 * as the editor view model.
 */
using CommunityToolkit.Maui.Views;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.Services;
using AlnoTro.MAUI7.ViewModels;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Graphics;
using Newtonsoft.Json;
using Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific;

namespace AlnoTro.MAUI7.Views;

public partial class ItemEditorView3 : ContentView
{

	/// <summary>
	/// The as cast yields null when the binding context is unset or of another type, so callers
	/// must check before use.
	/// </summary>
	ItemEditorViewModel3 ViewModel => base.BindingContext as ItemEditorViewModel3;

}
