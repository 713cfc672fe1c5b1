/*
 * Holds one form category: a label, a category name, a visibility flag and an observable
 * collection of form fields, plus a width and a parent reference that raise no notification. Each
 * notifying setter writes its backing field only when the new value differs, then calls
 * OnPropertyChanged with the caller's member name, so bindings refresh once per real change.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;

namespace AlnoTro.MAUI7;

public partial class FormCategory : IFormCategory
{
    #region INames
    /// <summary>
    /// Name strings for this type's members, which do not all match the member names; for example,
    /// FormCategory is "FieldCategory".
    /// </summary>
    public static class IName
    {
        public static string FormCategory = "FieldCategory";
        public static string FormFields = "Fields";
    }
    #endregion
    #region IFormCategory
    public virtual double CalculatedWidth { get; set; }
    public virtual object? ParentObject { get; set; }
	private bool _isVisible = default!;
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

    private string _label = default!;
    public virtual string Label
    {
        get => _label;
        set
        {
            if( _label != value )
            {
                _label = value;
                OnPropertyChanged();
            }
        }
    }

    private string _categoryName = default!;
    public virtual string CategoryName
    {
        get => _categoryName;
        set
        {
            if( _categoryName != value )
            {
                _categoryName = value;
                OnPropertyChanged();
            }
        }
    }

    /// <summary>
    /// Starts null. Assigning a different collection instance notifies, but adding or removing
    /// items raises only the collection's own CollectionChanged.
    /// </summary>
    private ObservableCollection<IFormField> _formFields = default!;
	public virtual ObservableCollection<IFormField> FormFields
	{
		get => _formFields;
		set
		{
			if (_formFields != value)
			{
				_formFields = value;
				OnPropertyChanged();
			}
		}
	}

	#endregion 

	#region INPC

	public event PropertyChangedEventHandler? PropertyChanged;

	/// <summary>
	/// The field-targeted ignore attributes apply to the event's backing delegate field, so
	/// System.Text.Json, Newtonsoft.Json and XmlSerializer leave subscribers out.
	/// </summary>
	[DoNotStore]
	[field: System.Text.Json.Serialization.JsonIgnore]
	[field: Newtonsoft.Json.JsonIgnore]
	[field: XmlIgnore]
	public event PropertyChangingEventHandler? PropertyChanging;

	/// <summary>
	/// Raises PropertyChanged and then PropertyChanging under the same name, both after the setter
	/// has stored the new value.
	/// </summary>
	protected virtual void OnPropertyChanged([CallerMemberName] string? propertyName = null)
	{
		PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
		PropertyChanging?.Invoke( this, new PropertyChangingEventArgs( propertyName ) );
	}

	#endregion 
}
