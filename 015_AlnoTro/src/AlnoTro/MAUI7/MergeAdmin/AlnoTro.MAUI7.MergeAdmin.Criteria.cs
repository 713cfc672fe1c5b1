/*
 * Turns one criterion (an operator, a property name and a column name) into either a typed filter
 * object or a query string, using the current value of that property on a given item. ToFilter and
 * ToQuery both resolve the property by reflection through GetProperty and return a failure result
 * when the property is missing or its value is null or empty. ToFilter picks a filter class by the
 * property's declared type, while ToQuery converts the value to text and builds a condition
 * expression in BuildQuery.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using Champ.Core;

namespace AlnoTro.MAUI7.MergeAdmin;

public class Criteria
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private OperatorEnum _logicalOperator;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private string _propertyName;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private string _columnName;

	private PropertyInfo _property;

	public OperatorEnum LogicalOperator
	{
		get
		{
			return _logicalOperator;
		}
		set
		{
			_logicalOperator = value;
		}
	}

	public string PropertyName
	{
		get
		{
			return _propertyName;
		}
		set
		{
			_propertyName = value;
		}
	}

	public string ColumnName
	{
		get
		{
			return _columnName;
		}
		set
		{
			_columnName = value;
		}
	}

	/// <summary>
	/// Valid only when an operator other than None is set and both names are non-empty; the column
	/// name is checked only after the first two pass.
	/// </summary>
	public bool IsValid()
	{
		if (LogicalOperator != OperatorEnum.None && !PropertyName.IsEmpty())
		{
			return !ColumnName.IsEmpty();
		}
		return false;
	}

	/// <summary>
	/// Resolves PropertyName on TItem once and keeps it in _property, so later calls return the
	/// cached value even if PropertyName or TItem differs. A failed lookup leaves _property null,
	/// so the lookup is retried on the next call.
	/// </summary>
	private PropertyInfo GetProperty<TItem>() where TItem : ActItem
	{
		if (_property != null)
		{
			return _property;
		}
		if (PropertyName.IsEmpty())
		{
			return null;
		}
		return _property = typeof(TItem).GetProperty(PropertyName);
	}

	public AsyncResult<ItemFilter<T>> ToFilter<T>(T item) where T : ActItem
	{
		PropertyInfo property = GetProperty<T>();
		if (property == null)
		{
			return new AsyncResult<ItemFilter<T>>("The process failed; there is no property '" + PropertyName + "' in the " + typeof(T).FullName);
		}
		// TryGetValue turns a null value or a getter exception into a failure, so every branch
		// below works with non-null data.
		if (!TryGetValue(item, property, out var data, out var errorOrWarning))
		{
			return new AsyncResult<ItemFilter<T>>("The filtering process failed; property '" + PropertyName + "' could not be accessed with a " + errorOrWarning);
		}
		// Branches are tried in order by the declared property type; an empty string or a zero
		// number is rejected as a filter value.
		if (property.PropertyType == typeof(string))
		{
			if (((string)data).IsEmpty())
			{
				return new AsyncResult<ItemFilter<T>>("The filtering process failed as the property '" + PropertyName + "' has an empty value. Filtering requires a value supplied.");
			}
			return new AsyncResult<ItemFilter<T>>(new PropertySearchFilter<T>(property, PropertyName, (string)data, LogicalOperator.ToTelerikStringOperator()));
		}
		if (property.PropertyType.IsNumeric())
		{
			// The boxed value is converted to double, whatever numeric type the property declares.
			double number = Convert.ToDouble(data);
			// Example: an int property holding 0 becomes 0.0 and fails here, while a value of 5
			// becomes a numeric filter on 5.0.
			if (number == 0.0)
			{
				return new AsyncResult<ItemFilter<T>>("The filtering process failed as the property '" + PropertyName + "' has a zero value. Filtering requires a non-zero value supplied.");
			}
			return new AsyncResult<ItemFilter<T>>(new PropertyNumericalOperatorFilter<T>(property, PropertyName, number, LogicalOperator.ToTelerikNumericalOperator()));
		}
		if (property.PropertyType == typeof(DateTime))
		{
			return new AsyncResult<ItemFilter<T>>(new PropertyDateOperatorFilter<T>(property, PropertyName, (DateTime)data, LogicalOperator.ToTelerikNumericalOperator()));
		}
		if (property.PropertyType == typeof(DateTime?))
		{
			return new AsyncResult<ItemFilter<T>>(new PropertyDateOperatorFilter<T>(property, PropertyName, (DateTime?)data, LogicalOperator.ToTelerikNumericalOperator()));
		}
		if (property.PropertyType == typeof(DateTimeOffset))
		{
			// DateTimeOffset values are converted to local time, so both date filter branches
			// receive a DateTime.
			return new AsyncResult<ItemFilter<T>>(new PropertyDateOperatorFilter<T>(property, PropertyName, ((DateTimeOffset)data).LocalDateTime, LogicalOperator.ToTelerikNumericalOperator()));
		}
		if (property.PropertyType == typeof(DateTimeOffset?))
		{
			return new AsyncResult<ItemFilter<T>>(new PropertyDateOperatorFilter<T>(property, PropertyName, ((DateTimeOffset?)data)?.LocalDateTime, LogicalOperator.ToTelerikNumericalOperator()));
		}
		// Any other type falls back to a text search on its ToString output with the string
		// operator.
		return new AsyncResult<ItemFilter<T>>(new PropertySearchFilter<T>(property, PropertyName, data.ToString(), LogicalOperator.ToTelerikStringOperator()));
	}

	/// <summary>
	/// Reads the property's value, reporting a null value or any exception from the getter as a
	/// failure with its message in error.
	/// </summary>
	private bool TryGetValue<TItem>(TItem item, PropertyInfo property, out object value, out string error) where TItem : ActItem
	{
		try
		{
			value = property.GetValue(item);
			if (value == null)
			{
				error = "The filtering process failed; the property has a null value";
				return false;
			}
			error = null;
			return true;
		}
		catch (Exception ex)
		{
			error = ex.Message;
			value = null;
			return false;
		}
	}

	/// <summary>
	/// A missing property or empty text value fails first, and an empty result from BuildQuery
	/// (operator None) fails too. Example: PropertyName City, EqualTo and value O'Hara give the
	/// query City='O''Hara'.
	/// </summary>
	public CriteriaResult ToQuery<T>(T item) where T : ActItem
	{
		if (!TryGetStringValue(item, out var value, out var error))
		{
			return new CriteriaResult(isSuccessful: false, "The query generation failed; property '" + PropertyName + "' could not be accessed with a " + error);
		}
		string query = BuildQuery(value);
		if (query.IsEmpty())
		{
			return new CriteriaResult(isSuccessful: false, $"The query generation failed; property '{PropertyName}' on '{LogicalOperator}' filtering failed");
		}
		return new CriteriaResult(isSuccessful: true, query);
	}

	private string BuildQuery(string value)
	{
		// Single quotes are doubled so the value stays inside its quoted literal, for example
		// O'Hara becomes O''Hara.
		string escaped = value?.Replace("'", "''");
		switch (LogicalOperator)
		{
		case OperatorEnum.Contains:
			return $"Instr({PropertyName},'{escaped}') > 0";
		case OperatorEnum.StartsWith:
			// Matches only when the text is found at the first position.
			return $"Instr(1, {PropertyName},'{escaped}') = 1";
		case OperatorEnum.EndsWith:
			// Compares the rightmost characters of the column, as many as the value's length, with
			// the value itself.
			return $"Right({PropertyName}, Len('{escaped}')) = '{escaped}'";
		case OperatorEnum.EqualTo:
			return PropertyName + "='" + escaped + "'";
		case OperatorEnum.NotEqualTo:
			return PropertyName + "<>'" + escaped + "'";
		// The ordering comparisons also quote the value, so the column is compared against a text
		// literal.
		case OperatorEnum.GreaterThan:
			return PropertyName + ">'" + escaped + "'";
		case OperatorEnum.GreaterThanEqualTo:
			return PropertyName + ">='" + escaped + "'";
		case OperatorEnum.LessThan:
			return PropertyName + "<'" + escaped + "'";
		case OperatorEnum.LessThanEqualTo:
			return PropertyName + "<='" + escaped + "'";
		// None, and any value not listed, yields an empty string, which ToQuery reports as a
		// failure.
		case OperatorEnum.None:
			break;
		}
		return string.Empty;
	}

	private bool TryGetStringValue<TItem>(TItem item, out string value, out string error) where TItem : ActItem
	{
		PropertyInfo property = GetProperty<TItem>();
		if (property == null)
		{
			error = "The process failed; there is no property '" + PropertyName + "' in the " + typeof(TItem).FullName;
			value = null;
			return false;
		}
		// The text form comes from a converter chosen by the property's type, and an empty result
		// is reported as a failure.
		Func<object, string> stringValueConverter = property.PropertyType.GetStringValueConverter();
		value = stringValueConverter(property.GetValue(item));
		if (value.IsEmpty())
		{
			error = "The query generation process failed; the value is empty";
			return false;
		}
		error = null;
		return true;
	}
}
