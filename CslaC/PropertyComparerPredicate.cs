/*
 * Compares a property of any type through its TypeConverter: the constructor converts the filter
 * text into the property's type, and Matches compares each object's value with it through
 * IComparable, with null allowed as a target.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class PropertyComparerPredicate
    {
        object m_value;
        PropertyDescriptor m_property;

        public PropertyComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");

            m_property = property;
            // A null value skips conversion, leaving a null target that matches only items whose
            // property value is null.
            if (value == null)
            {
                m_value = null;
                return;
            }

            m_value = property.Converter.ConvertFromString(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            object itemValue = m_property.GetValue(item);

            bool match = false;
            if (m_value == null)
                match = (itemValue == null);
            else
                match = (((IComparable)m_value).CompareTo(itemValue) == 0);

            return match;
        }
    }
}
