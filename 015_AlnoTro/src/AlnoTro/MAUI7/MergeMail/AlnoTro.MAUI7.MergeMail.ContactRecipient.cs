/*
 * Wraps one contact, fixed at construction, as a bindable item holding its send state and error
 * text. Each setter raises a change notification for its own property, even when the value does
 * not change.
 */
using System.Diagnostics;

namespace AlnoTro.MAUI7.MergeMail;

public class ContactRecipient : ViewModelBase
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly Contact _contact;

	private bool _isSent;

	private string _errorMessage;

	private bool _isFailed;

	public Contact Contact => _contact;

	public bool IsSent
	{
		get
		{
			return _isSent;
		}
		set
		{
			_isSent = value;
			OnPropertyChanged("IsSent");
		}
	}

	public string ErrorMessage
	{
		get
		{
			return _errorMessage;
		}
		set
		{
			_errorMessage = value;
			OnPropertyChanged("ErrorMessage");
		}
	}

	public bool IsFailed
	{
		get
		{
			return _isFailed;
		}
		set
		{
			_isFailed = value;
			OnPropertyChanged("IsFailed");
		}
	}

	public ContactRecipient(Contact contact)
	{
		_contact = contact;
	}
}
