/*
 * Property descriptor over a fixed value. GetValue returns the value given at construction for any
 * component, while SetValue and ResetValue do nothing and ShouldSerializeValue is false, so
 * nothing is written back or serialized.
 */
using System;
using System.ComponentModel;

namespace Infragistics.Web.UI.Design
{
	internal class ExpandablePropertyDescriptor : PropertyDescriptor
	{
		object _value;
		Type _componentType;
		Type		_propertyType;
		private string _name = string.Empty;

		public ExpandablePropertyDescriptor(object value, string name, Attribute [] attrs, Type componentType, Type propertyType) : base (name, attrs)
		{
			_name = name;
			_value = value;
			_componentType = componentType;
			_propertyType = propertyType;
		}

		public override string Name 
		{ 
			get
			{
				return _name; 
			}
		}
		public override bool CanResetValue(object component)
		{
			return false;
		}

		public override Type ComponentType
		{
			get
			{
					return _componentType;
			}
		}

		/// <summary>
		/// The component argument is ignored; every component sees the same stored value.
		/// </summary>
		public override object GetValue(object component)
		{
			return _value;
		}

		public override bool IsReadOnly
		{
			get
			{
				return false;
			}
		}

		public override Type PropertyType
		{
			get
			{
				return _propertyType;
			}
		}

		public override void ResetValue(object component)
		{
		}

		public override void SetValue(object component, object value)
		{
		}

		public override bool ShouldSerializeValue(object component)
		{
			return false;
		}
	}
}
