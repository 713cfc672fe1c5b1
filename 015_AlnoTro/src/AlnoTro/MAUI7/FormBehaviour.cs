/*
 * Binds a typed form's fields to methods on the runtime subclass, found by reflection through
 * three attributes: change handlers, validators and button clicks. Each kind is grouped by the
 * attribute's PropertyName into a map that is built lazily. The form's fields are fetched once and
 * cached by key. StartListening attaches change handlers once, turns listening on for this object
 * and every field, then runs OnStarted once; StopListening only turns listening off. ValidateAsync
 * runs every validator group and joins the failures into one message.
 */
using System.Collections.Concurrent;
using System.Reflection;
using Champ.Core;

namespace AlnoTro.MAUI7;

public class FormBehaviour<T> : FormBehaviour
	where T : Item
{
	#region Fields
	private readonly Form<T> _form;

	/// <summary>
	/// Maps an attribute PropertyName to its methods; each map is built by its Build method the
	/// first time its property is read, using LazyExtensions.Mode.
	/// </summary>
	private readonly Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		_fieldBehaviours;

	private readonly Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		_fieldValidators;

	private readonly Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		_buttonClicks;

	/// <summary>
	/// Null until Fields() first completes, then reused on later calls, so fields the form returns
	/// after that point are not picked up.
	/// </summary>
	private ConcurrentDictionary<string, Field> _fields;

	private bool _isListening;

	/// <summary>
	/// Guards SubscribeChanges so OnChange handlers are attached only once, even when
	/// StartListening is called repeatedly.
	/// </summary>
	private bool _isSubscribed = false;

	/// <summary>
	/// Makes OnStarted run at most once per instance, however often listening is restarted.
	/// </summary>
	private bool _isStarted = false;
	#endregion

	#region Core
	public FormBehaviour(Form<T> form)
	{
		_form = form;
		_fieldBehaviours = new Lazy<ConcurrentDictionary<string, List<MethodInfo>>
				>(BuildFieldBehaviours, LazyExtensions.Mode);

		_fieldValidators = new Lazy<ConcurrentDictionary<string, List<MethodInfo>>
				>(BuildFieldValidators, LazyExtensions.Mode);

		_buttonClicks = new Lazy<ConcurrentDictionary<string, List<MethodInfo>>
				>(BuildButtonClicks, LazyExtensions.Mode);
	}
	#endregion

	#region Properties
	protected Form<T> Form => _form;

	private Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		LazyFieldBehaviours => _fieldBehaviours;

	protected ConcurrentDictionary<string, List<MethodInfo>>
		FieldBehaviours => this.LazyFieldBehaviours.Value;

	private ConcurrentDictionary<string, List<MethodInfo>> BuildFieldBehaviours()
	{
		var result =
			new ConcurrentDictionary<string, List<MethodInfo>>();

		// GetType() is the runtime type, so methods declared on derived behaviours are found; the
		// true flag also checks attributes inherited by overridden methods.
		var methods =
			GetType().GetMethods(
					BindingFlags.NonPublic
					| BindingFlags.Instance
					| BindingFlags.Public)
				.Where(a => a.IsDefined(
						typeof(FieldBehaviourAttribute), true));

		foreach (var method in methods)
		{
			var atribute =
				method.GetCustomAttribute<FieldBehaviourAttribute>();

			if (atribute == null)
				continue;

			// Several methods can share one PropertyName; they are appended in the order
			// reflection returns them, and all of them run.
			if (result.TryGetValue(atribute.PropertyName, out var list))
				list.Add(method);
			else
				result.TryAdd(
					atribute.PropertyName, new List<MethodInfo>
					{
						method
					});
		}

		return result;
	}

	private Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		LazyFieldValidators => _fieldValidators;

	protected ConcurrentDictionary<string, List<MethodInfo>>
		FieldValidators => LazyFieldValidators.Value;

	private ConcurrentDictionary<string, List<MethodInfo>> BuildFieldValidators()
	{
		var result =
			new ConcurrentDictionary<string, List<MethodInfo>>();

		var methods =
			GetType().GetMethods(
					BindingFlags.NonPublic
					| BindingFlags.Instance
					| BindingFlags.Public)
				.Where(a => a.IsDefined(
						typeof(FieldValidatorAttribute), true));

		foreach (var method in methods)
		{
			var atribute =
				method.GetCustomAttribute<FieldValidatorAttribute>();

			if (atribute == null)
				continue;

			// Only an exact Task<AsyncResult> return type is kept, because Validate casts the
			// invoke result to that type; any other method is logged and skipped.
			if (method.ReturnType ==
			    typeof(Task<AsyncResult>))
			{
				if (result.TryGetValue(atribute.PropertyName,
					    out var list))
					list.Add(method);
				else
					result.TryAdd(
						atribute.PropertyName, new List<MethodInfo>
						{
							method
						});

				continue;
			}

			this.Log(
				$"Cannot build field validator to: {atribute.PropertyName} with method {method.Name}. Return type must implement {method.ReturnType?.FullName}");
		}

		return result;
	}

	private Lazy<ConcurrentDictionary<string, List<MethodInfo>>>
		LazyButtonClicks => _buttonClicks;

	protected ConcurrentDictionary<string, List<MethodInfo>>
		ButtonClicks => LazyButtonClicks.Value;

	private ConcurrentDictionary<string, List<MethodInfo>> BuildButtonClicks()
	{
		var result =
			new ConcurrentDictionary<string, List<MethodInfo>>();

		var methods =
			GetType().GetMethods(
					BindingFlags.NonPublic
					| BindingFlags.Instance
					| BindingFlags.Public)
				.Where(a => a.IsDefined(
						typeof(ButtonClickAttribute), true));

		foreach (var method in methods)
		{
			var atribute =
				method.GetCustomAttribute<ButtonClickAttribute>();

			if (atribute == null)
				continue;

			if (result.TryGetValue(atribute.PropertyName, out var list))
				list.Add(method);
			else
				result.TryAdd(
					atribute.PropertyName,
					new List<MethodInfo> { method });
		}

		return result;
	}

	protected async Task<ConcurrentDictionary<string, Field>> Fields()
	{
		if (_fields != null)
			return _fields;

		var fields = new ConcurrentDictionary<string, Field>();

		var formFields = await Form.Fields();

		foreach (var field in formFields)
		{
			// On a duplicate key the first field is kept and each later one is only logged.
			if (fields.TryAdd(field.Key, field))
				continue;

			this.Log($"Cannot add field: {field.Key}");
		}

		_fields = fields;

		return fields;
	}

	protected bool IsListening
	{
		get => _isListening;
		private set => _isListening = value;
	}
	#endregion

	#region Functions
	private async Task SubscribeChanges()
	{
		if (_isSubscribed)
			return;

		// Set before the await, so a second call made while fields are being fetched returns
		// early.
		_isSubscribed = true;

		var fields = await this.Fields();

		foreach (var field in fields.Values)
		{
			// Only fields with at least one FieldBehaviour handler get an OnChange subscription;
			// reading FieldBehaviours here triggers its reflection build.
			if(FieldBehaviours.ContainsKey(field.Key))
				field.OnChange(a => this.OnFieldChanged(field, a));
		}
	}

	public override async Task StartListening()
	{
		// Subscriptions are attached first, then listening is turned on for this object and each
		// field, and OnStarted runs last.
		await SubscribeChanges();

		IsListening = true;

		var fields = await Fields();

		foreach (var field in fields.Values)
			field.IsListening = true;

		await EnsureStarted();
	}

	private Task EnsureStarted()
	{
		if (_isStarted)
			return Task.CompletedTask;
		
		_isStarted = true;

		return OnStarted();
	}

	protected virtual Task OnStarted()
	{
		return Task.CompletedTask;
	}

	public override async Task StopListening()
	{
		// Subscriptions stay attached, and OnFieldChanged returns early while IsListening is
		// false.
		IsListening = false;

		var fields = await Fields();

		foreach (var field in fields.Values)
			field.IsListening = false;
	}

	private Task OnFieldChanged(Field field, string data)
	{
		if (!IsListening)
			return Task.CompletedTask;

		data = data.OrDefault(string.Empty);

		// The form is marked changed before the handler lookup, so it is flagged even when no
		// handler is registered for the key.
		Form.IsChanged = true;

		if (!FieldBehaviours.TryGetValue(field.Key, out var methods))
			return Task.CompletedTask;

		// The loop runs over a copy of the list, and each handler is called with (field, data); an
		// exception from one handler is logged and the remaining handlers still run.
		foreach (var method in methods.ToArray())
		{
			try
			{
				method.Invoke(this, new object[] { field, data });
			}
			catch (Exception e)
			{
				this.Log($"Cannot run field: {field.Key} error: {e.Message}");
			}
		}

		return Task.CompletedTask;
	}

	protected async Task<AsyncResult<TFieldType>> GetField<TFieldType>(
		string variable)
		where TFieldType : Field
	{
		var fields = await Fields();

		if (!fields.TryGetValue(variable, out var field))
			return new AsyncResult<TFieldType>(
				$"Cannot find field: {variable} on form");

		// For example, GetField<SomeField>("x") where "x" holds a different Field subtype returns
		// a failed result naming both types.
		if (field is not TFieldType result)
			return new AsyncResult<TFieldType>(
				$"Cannot valid field: {variable} on form. Field{field.GetType().FullName} but need to be:{typeof(TFieldType).FullName}");

		return new AsyncResult<TFieldType>(result);
	}


	protected async Task<bool> SetFieldValue(string variable, string value)
	{
		var result = await GetField<Field>(variable);

		if (!result)
		{
			this.Log($"Cannot find field: {variable} on form");
			return false;
		}

		this.Log($"Change field: {variable} to: {value}");

		// The value is set through TryStartOnUIThread here, while SetValue below calls SetValue
		// directly.
		await Extensions.TryStartOnUIThread(() => { result.Data.SetValue(value); });

		return true;
	}

	protected async Task<string> GetFieldValue(string variable)
	{
		var field = await GetField<Field>(variable);

		// A missing field yields an empty string rather than a failure.
		return !field
			? string.Empty
			: await field.Data.GetValue();
	}

	protected async Task<bool> SetValue(string variable, string value)
	{
		var valueOfField = await GetField<Field>(variable);

		if (!valueOfField)
			return false;

		await valueOfField.Data.SetValue(value);

		return true;
	}

	public override async Task<AsyncResult> ValidateAsync()
	{
		var messages = new List<string>();
		var isValid = true;

		var fields = await Fields();

		// Every group runs even after a failure, so each field's warnings are refreshed; a message
		// is prefixed with the field's question text when the field exists, and with the raw key
		// otherwise.
		foreach (var validator in FieldValidators)
		{
			var response = await this.Validate(validator);

			if (!response)
			{
				if (fields.TryGetValue(validator.Key, out var field))
					messages.Add(
						$"{field.Data.Question}: {response.ErrorMessage}.");
				else
					messages.Add(
						$"{validator.Key}: {response.ErrorMessage}");

				isValid = false;
			}
		}

		if (!isValid)
			return new AsyncResult(messages.Join(Environment.NewLine));

		return new AsyncResult(true);
	}

	private async Task<AsyncResult> Validate(
		KeyValuePair<string, List<MethodInfo>> keyValuePair)
	{
		var field = await GetField<Field>(keyValuePair.Key);

		if (!field)
		{
			return new AsyncResult(
				$"Cannot found field variable: {keyValuePair.Key}");
		}

		var warnings = new List<string>();
		var isValid = true;

		// Earlier warnings are cleared first, so after this call the field shows only the warnings
		// from this run.
		await field.Data.RemoveWarning();

		foreach (var method in keyValuePair.Value.ToArray())
		{
			// Each validator receives field.Data rather than the Field itself; every failure adds
			// a warning to the field and joins the returned message with "; ".
			var result = await (Task<AsyncResult>) method.Invoke(this, new object[]
			{
				field.Data
			});

			if (!result)
			{
				isValid = false;
				warnings.Add(result.ErrorMessage);
				await field.Data.AddWarning(result.ErrorMessage);
			}
		}

		if (!isValid)
			return new AsyncResult(warnings.Join("; "));

		return new AsyncResult(true);
	}

	#endregion
}
