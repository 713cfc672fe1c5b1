/*
 * Represents one form field: its value, type, description, notes, configuration object, validation
 * rules and errors, an owning category, and flags for visibility, input versus output, toggling,
 * required and revealed state. Each notifying setter stores a value only when it differs from the
 * current one, then raises change notification with the property's name, so a redundant assignment
 * leaves listeners untouched. ToggleInputOutput changes state only through the IsInput setter, so
 * listeners see it like any other edit.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;

namespace AlnoTro.MAUI7;

public partial class FormField : IFormField
{
    #region INames
    /// <summary>
    /// Name strings for field members, some differing from the member names: Notes is "FieldNotes"
    /// and FormCategory is "FieldCategory". They are static fields, not constants.
    /// </summary>
    public static class IName
    {
        public static string FormCategory = "FieldCategory";
        public static string FormFields = "Fields";
        public static string FieldValue = "FieldValue";
        public static string FieldType = "FieldType";
        public static string FieldDescription = "FieldDescription";
        public static string IsVisible = "IsVisible";
        public static string IsInput = "IsInput";
        public static string CanToggleInputOutput = "CanToggleInputOutput";
        public static string IsRequired = "IsRequired";
        public static string IsRevealed = "IsRevealed";
        public static string Configuration = "Configuration";
        public static string ValidationErrors = "ValidationErrors";
        public static string Notes = "FieldNotes";
        public static string ValidationRules = "ValidationRules";
        public static string Placeholder = "Placeholder";
        public static string HorizontalTextAlignment = "HorizontalTextAlignment";
        public static string VerticalTextAlignment = "VerticalTextAlignment";
        public static string CalculatedControlWidth = "CalculatedControlWidth";


    }
    #endregion

    #region IFormField

    /// <summary>
    /// Unlike most flags here, IsAttached is not virtual and has no entry in IName.
    /// </summary>
    private bool _isAttached = false;

    public bool IsAttached
    {
        get => _isAttached;
        set
        {
            if( _isAttached != value )
            {
                _isAttached = value;
                OnPropertyChanged();
            }
        }
    }

	/// <summary>
	/// Plain auto-property, so assigning a category raises no PropertyChanged.
	/// </summary>
	public virtual IFormCategory? FormCategory { get; set; }

	private string _fieldValue = default!;
	/// <summary>
	/// Strings compare by value, so assigning an equal but distinct string instance does not
	/// notify.
	/// </summary>
	public virtual string FieldValue
	{
		get => _fieldValue;
		set
		{
			if (_fieldValue != value)
			{
				_fieldValue = value;
				OnPropertyChanged();
			}
		}
	}

    /// <summary>
    /// Comparing through the interface type is by reference, so only a different instance notifies.
    /// </summary>
    private IFormFieldType _fieldType;
    public virtual IFormFieldType FieldType
    {
        get => _fieldType;
        set
        {
            if( _fieldType != value )
            {
                _fieldType = value;
                OnPropertyChanged();
            }
        }
    }


    private string _fieldDescription = default!;
	public virtual string FieldDescription
	{
		get => _fieldDescription;
		set
		{
			if (_fieldDescription != value)
			{
				_fieldDescription = value;
				OnPropertyChanged();
			}
		}
	}

    private bool _isVisible;
    public virtual bool IsVisible
	{
		get => _isVisible;
		set
		{
			if (_isVisible != value)
			{
				_isVisible = value;
				OnPropertyChanged();
			}
		}
	}

    private bool _isInput = default!;
    public virtual bool IsInput
    {
        get => _isInput;
        set
        {
            if( _isInput != value )
            {
                _isInput = value;
                OnPropertyChanged();
            }
        }
    }

    private bool _isRevealed = default!;
    public virtual bool IsRevealed
    {
        get => _isRevealed;
        set
        {
            if( _isRevealed != value )
            {
                _isRevealed = value;
                OnPropertyChanged();
            }
        }
    }

    private bool _isRequired = default!;
    public virtual bool IsRequired
    {
        get => _isRequired;
        set
        {
            if( _isRequired != value )
            {
                _isRequired = value;
                OnPropertyChanged();
            }
        }
    }

    private bool _canToggleInputOutput = default!;
    public virtual bool CanToggleInputOutput
    {
        get => _canToggleInputOutput;
        set
        {
            if( _canToggleInputOutput != value )
            {
                _canToggleInputOutput = value;
                OnPropertyChanged();
            }
        }
    }


    private string _notes = default!;
    public string Notes
    {
        get => _notes;
        set
        {
            if( _notes != value )
            {
                _notes = value;
                OnPropertyChanged();
            }
        }
    }

    private object? _configuration;
    /// <summary>
    /// Comparing as object is by reference, so two separately boxed equal values, such as two boxed
    /// 5s, still count as different and notify. The explicit nameof gives the same name that
    /// CallerMemberName would.
    /// </summary>
    public virtual object? Configuration
    {
        get => _configuration;
        set
        {
            if( _configuration != value )
            {
                _configuration = value;
                OnPropertyChanged( nameof( Configuration ) );
            }
        }
    }

    /// <summary>
    /// Created non-null. Replacing the whole collection notifies, but edits to its items raise only
    /// its CollectionChanged.
    /// </summary>
    private ObservableCollection<string> _validationErrors = new ObservableCollection<string>();
    public virtual ObservableCollection<string> ValidationErrors
    {
        get => _validationErrors;
        set
        {
            if( _validationErrors != value )
            {
                _validationErrors = value;
                OnPropertyChanged();
            }
        }
    }
    private ObservableCollection<IValidationRule> _validationRules = new ObservableCollection<IValidationRule>();
    public virtual ObservableCollection<IValidationRule> ValidationRules
    {
        get => _validationRules;
        set
        {
            if( _validationRules != value )
            {
                _validationRules = value;
                OnPropertyChanged();
            }
        }
    }
    /// <summary>
    /// Flips IsInput through its setter, so each call fires one PropertyChanged for IsInput.
    /// CanToggleInputOutput is not read here.
    /// </summary>
    public virtual void ToggleInputOutput()
    {
        IsInput = !IsInput;
    }
    public virtual void ResetToPrototype() { }
    #endregion

    #region INPC

    public event PropertyChangedEventHandler? PropertyChanged;

	/// <summary>
	/// Targets the event's backing delegate field, keeping subscriber lists out of JSON and XML
	/// output.
	/// </summary>
	[DoNotStore]
	[field: System.Text.Json.Serialization.JsonIgnore]
	[field: Newtonsoft.Json.JsonIgnore]
	[field: XmlIgnore]
	public event PropertyChangingEventHandler? PropertyChanging;

	/// <summary>
	/// Fires PropertyChanged first and PropertyChanging second, each after the new value is stored,
	/// using the caller's member name when none is passed.
	/// </summary>
	protected virtual void OnPropertyChanged( [CallerMemberName] string? propertyName = null )
	{
		PropertyChanged?.Invoke( this, new PropertyChangedEventArgs( propertyName ) );
		PropertyChanging?.Invoke( this, new PropertyChangingEventArgs( propertyName ) );
	}

	#endregion 
}
