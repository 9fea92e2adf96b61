/*
 * Tests whether each object's double property is exactly equal to one value parsed from filter
 * text when the predicate is built.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class DoubleComparerPredicate
    {
        double m_value;
        PropertyDescriptor m_property;

        public DoubleComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Double))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            m_value = Double.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            double itemValue = (double)m_property.GetValue(item);
            // Equality is exact: a stored 0.30000000000000004 does not match a target of "0.3";
            // CompareTo also treats NaN as equal to NaN, so a NaN target matches NaN items.
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
