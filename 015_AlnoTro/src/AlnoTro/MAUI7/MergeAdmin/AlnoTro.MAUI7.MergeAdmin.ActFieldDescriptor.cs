/*
 * Holds a property name together with its Type as a plain mutable pair; neither setter checks its
 * value, so both stay null until assigned.
 */
using System;
using System.Diagnostics;

namespace AlnoTro.MAUI7.MergeAdmin;

public class ActFieldDescriptor
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private string _propertyName;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private Type _propertyType;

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

	public Type PropertyType
	{
		get
		{
			return _propertyType;
		}
		set
		{
			_propertyType = value;
		}
	}

	public ActFieldDescriptor()
	{
	}
}
