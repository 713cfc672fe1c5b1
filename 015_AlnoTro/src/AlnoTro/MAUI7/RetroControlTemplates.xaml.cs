/*
 * Declares the message kinds and small contracts used by the shared control templates, and adds
 * the per-day model behind the recurrence picker's weekday choices.
 */
using System.Windows.Input;

namespace AlnoTro.MAUI7;

public partial class ControlTemplates : ResourceDictionary
{
    #region ENUMS & INTERFACES

    /// <summary>
    /// UNKNOWN comes first, so it is 0 and is the default EMessageType.
    /// </summary>
    public enum EMessageType
    {
        UNKNOWN,
        REJECT,
        SUCCESS,
        CANCEL
    }

    public interface INotification
	{

	}

	public interface IConfirm
	{
		ICommand CancelCommand { get; set; }
	}

    public interface IContinue
    {
        ICommand ContinueCommand { get; set; }
    }

    public interface IError
    {
        ICommand ExitCommand { get; set; }
    }

    public interface IInformativeIcon
    {
        ImageSource ImageSource { get; set; }
    }

    public interface IMapPoint
    {
        ICommand GetCurrentLocationCommand { get; set; }

        ICommand FindLocationCommand { get; set; }
    }

    /// <summary>
    /// IConfirm, IOkCancel, IOkContinueCancel and IRetryCancel each require only CancelCommand.
    /// </summary>
    public interface IOkCancel
    {
        ICommand CancelCommand { get; set; }
    }

    public interface IOkContinueCancel
    {
        ICommand CancelCommand { get; set; }
    }

    /// <summary>
    /// The selected indexes are unsigned, so they cannot be negative.
    /// </summary>
    public interface IRecordHandler
	{
		ICommand NextCommand { get; set; }

		uint NextCommandSelectedIndex { get; set; }

		ICommand PreviousCommand { get; set; }

		uint PreviousCommandSelectedIndex { get; set; }

		string Footer { get; set; }
    }

    public interface IRetryCancel
    {
        ICommand CancelCommand { get; set; }
    }

    public interface ITitle
	{
		double TitleHeight { get; set; }
	}
}
#endregion

#region MODELS

public partial class RecurrenceFieldPicker : Field
{
    /// <summary>
    /// IsCheckedBox, IsChecked and RadioButtonEnabled are separate flags; WeeklyController starts
    /// each day with the first two false and the third true.
    /// </summary>
    public class RecurrencePickerViewModelDay : PropertyChangeObject<DayOfWeek>
    {
        public DayOfWeek Day { get; set; }

        public string Text { get; set; } = string.Empty;

        public ICommand? OnClickCommand { get; set; }

        public Color TextColor { get; set; }

        public Color BackgroundColor { get; set; }

        public bool IsCheckedBox { get; set; }
        public bool IsChecked { get; set; }
        public bool RadioButtonEnabled { get; set; }
    }
}

#endregion
