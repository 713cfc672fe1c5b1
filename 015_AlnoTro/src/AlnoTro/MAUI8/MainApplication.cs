/*
 * The Android application class: it hands MAUI startup to MauiProgram.CreateMauiApp and keeps one
 * static, process-wide slot for a share Intent.
 */
using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using AndroidX.Core.Content;
using System;

namespace AlnoTro.MAUI8
{
    [Application]
    public class MainApplication : MauiApplication
    {
        public static Intent ShareIntent { get; set; }

        public MainApplication(IntPtr handle, JniHandleOwnership ownership)
            : base(handle, ownership)
        {
        }

        protected override MauiApp CreateMauiApp() => MauiProgram.CreateMauiApp();
    }
}
