namespace Norreren.SalesCloser
{
	/// <summary>
	/// The installer writes 0 for both modes, so reordering changes fresh-install defaults.
	/// In Enterprise mode the loader adds neither the menu item nor the tab.
	/// </summary>
	public enum AppMode { TRIAL_ACTIVE, TRIAL_INACTIVE, ACTIVE, Enterprise };
	public enum UserMode { REGULAR, RESELLER };
}
