using CommunityToolkit.Mvvm.ComponentModel;
using Microsoft.Extensions.Logging;
using System;


#if IOS
using AlnoTro.MAUI7.Platforms.iOS;
#endif

#if ANDROID
using Microsoft.Extensions.DependencyInjection;
using Valrilio.Base.Service.Interface;
#endif

namespace AlnoTro.MAUI7.Views;

public partial class SplashPage : ContentPage
{
    #region PROPERTIES
    private Dictionary<string, bool> _syncDownloads = new Dictionary<string, bool>();
    #endregion

    #region CONSTRUCTOR
    public SplashPage()
	{
		InitializeComponent();

		GlobalVar.Current.AppLogger?.LogInformation("[SplashPage] Constructor: Starting SplashPage initialization");
		BindingContext = new SplashPageViewModel();
		GlobalVar.Current.AppLogger?.LogInformation("[SplashPage] Constructor: BindingContext set");

		GlobalVar.Current.AppLogger?.LogInformation("[SplashPage] Constructor: SplashPageViewModel initialized, starting initialization");
	}
    #endregion

#if ANDROID
	[Obsolete]
	protected override async void OnAppearing()
	{
		base.OnAppearing();
	}
#endif
}
