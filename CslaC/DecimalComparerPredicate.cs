/*
 * Parses a decimal once from filter text and matches objects whose decimal property has the same
 * numeric value.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class DecimalComparerPredicate
    {
        decimal m_value;
        PropertyDescriptor m_property;

        public DecimalComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Decimal))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Parsing uses the current culture's number format; CompareTo compares numeric value,
            // not scale, so a target of "1.50" matches an item value of 1.5.
            m_value = Decimal.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            decimal itemValue = (decimal)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
