/*
 * Holds a 16-bit signed target parsed once from filter text and tests each object's Int16 property
 * for equality with it.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class Int16ComparerPredicate
    {
        Int16 m_value;
        PropertyDescriptor m_property;

        public Int16ComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Int16))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Only -32768 to 32767 parse; "40000" throws OverflowException and "1.5" throws
            // FormatException, so bad filter text fails when the predicate is built, not per item.
            m_value = Int16.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            Int16 itemValue = (Int16)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
