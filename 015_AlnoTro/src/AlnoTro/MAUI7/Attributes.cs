/*
 * Defines three method attributes, each storing one property name string given to its constructor;
 * none adds other data or behaviour, and any reflection over tagged methods happens elsewhere.
 */
using System;
using System.Runtime.CompilerServices;

namespace AlnoTro.MAUI7
{
	/// <summary>
	/// AllowMultiple lets a single method carry several of these attributes, one per property name.
	/// </summary>
	[AttributeUsage(validOn: AttributeTargets.Method, AllowMultiple = true)]
	public class FieldValidatorAttribute : Attribute
	{
		public FieldValidatorAttribute(string propertyName)
		{
			this.PropertyName = propertyName;
		}

		public string PropertyName { get; }
	}

	[AttributeUsage(validOn: AttributeTargets.Method, AllowMultiple = true)]
	public class FieldBehaviourAttribute : Attribute
	{
		public FieldBehaviourAttribute(string propertyName)
		{
			this.PropertyName = propertyName;
		}

		public string PropertyName { get; }
	}

	[AttributeUsage(validOn: AttributeTargets.Method, AllowMultiple = true)]
	public class ButtonClickAttribute : Attribute
	{
		public ButtonClickAttribute(string propertyName)
		{
			this.PropertyName = propertyName;
		}

		public string PropertyName { get; }
	}
}
