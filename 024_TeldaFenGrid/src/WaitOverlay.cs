/*
 * Shows and closes a DevExpress wait overlay over one control through a shared handle; exceptions
 * from either call are swallowed.
 */
using DevExpress.XtraSplashScreen;
using System.Windows.Forms;


namespace TeldaFen.Grid;

internal static class WaitOverlay
{
	private static object overlayHandle;

	public static void Show(object c)
	{
		try
		{
			overlayHandle = SplashScreenManager.ShowOverlayForm((Control)c, new OverlayWindowOptions(true, false, null, null, 0.7, null, null, null, null, (int?)null, null, (WaitAnimationType?)WaitAnimationType.Line, null, (bool?)true, (bool?)true, (bool?)true));
		}
		catch
		{
		}
	}

	public static void Close()
	{
		try
		{
			// Closes whichever overlay the last Show stored.
			SplashScreenManager.CloseOverlayForm((IOverlaySplashScreenHandle)overlayHandle);
		}
		catch
		{
		}
	}
}
