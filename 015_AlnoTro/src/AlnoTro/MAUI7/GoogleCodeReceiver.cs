using CommunityToolkit.Maui.Views;
using Google.Apis.Auth.OAuth2;

namespace AlnoTro.MAUI7
{
    // This is only used for WinUI calls...
    public class GoogleCodeReceiver : LocalServerCodeReceiver
    {
        private CommunityToolkit.Maui.Views.Popup? popup;
        /// <summary>
        /// Overrides the browser launch so the sign-in page opens in an in-app popup; the base
        /// class still listens for the redirect on its local server.
        /// </summary>
        protected override bool OpenBrowser(string url)
        {
            // Display is queued rather than shown inline, so this method returns before the popup
            // exists and a ClosePopup call made too early finds nothing to close.
            BackgroundServiceManager.Enqueue("UNREADABLE_QUEUE_KEY", () =>
                    ShowPopup(url));

            // Returning true reports the browser as opened even though display happens later and
            // its outcome is never checked.
            return true;
        }

        public Task ClosePopup()
        {
            // Closing must run on the main thread; when no popup has been shown yet this does
            // nothing.
            if (popup != null)
                MainThread.BeginInvokeOnMainThread(ClosePopupOnMainThread);
            // Completes at once, before the popup has actually closed.
            return Task.CompletedTask;
        }

        private void ClosePopupOnMainThread()
        {
            popup.CloseAsync();   
        }

        private void ShowPopup(string url)
        {
            MainThread.BeginInvokeOnMainThread(() =>
            {
                // The popup is sized from the current window height, leaving 100 units of margin;
                // for example, a 900-high window gives an 800-high sign-in area.
                var height = DeviceExtensions.GetCurrentWindowHeight(this);
                // We have a problem in showing a full page with fully native... popup does not rise above the keyboard
                // with a web view in it... In addition a web view content is not "scrolled" into view 
                // even when there is an InputTransparent google button at the beginning of the stack. 

                {
                    // WinUI - The normal ShowPopupAsync doesn't seem to show WebView item correctly - no idea why.
                    // We'll do the login thing ourselves. We don't need the callbacks as appropriate.
                    popup = new CommunityToolkit.Maui.Views.Popup()
                    {
                        Color = Colors.White,
                        Content = new Microsoft.Maui.Controls.Border()
                        {
                            BackgroundColor = Colors.White,
                            WidthRequest = 600,
                            HeightRequest = height - 100,
                            Margin = 0,
                            Content = new Microsoft.Maui.Controls.WebView()
                            {
                                Source = url,
                                HorizontalOptions = Microsoft.Maui.Controls.LayoutOptions.Fill,
                                VerticalOptions = Microsoft.Maui.Controls.LayoutOptions.Fill,
                            }
                        },
                        VerticalOptions = Microsoft.Maui.Primitives.LayoutAlignment.Center,
                    };

                    // The popup is kept in a field so ClosePopup can close it later.
                    Microsoft.Maui.Controls.Application.Current.MainPage.ShowPopup(popup);
                }
            });
        }
    }
}
