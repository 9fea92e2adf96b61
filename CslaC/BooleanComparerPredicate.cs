/*
 * Holds a Boolean parsed once from filter text and tests whether an object's Boolean property
 * equals it, through a Predicate<object> delegate bound to Matches.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class BooleanComparerPredicate
    {
        Boolean m_value;
        PropertyDescriptor m_property;

        public BooleanComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Boolean))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Boolean.Parse accepts True or False in any letter case with surrounding whitespace,
            // so " TRUE " gives true; any other text throws FormatException.
            m_value = Boolean.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            Boolean itemValue = (Boolean)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
