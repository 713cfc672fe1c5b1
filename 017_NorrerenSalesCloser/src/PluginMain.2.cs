namespace Norreren.SalesCloser
{
	/// <summary>
	/// The installer writes 0 for both modes, so reordering changes fresh-install defaults.
	/// </summary>
	public enum AppMode { TRIAL_ACTIVE, TRIAL_INACTIVE, ACTIVE };
	public enum UserMode { REGULAR, RESELLER };
}
