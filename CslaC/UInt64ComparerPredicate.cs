/*
 * Holds an unsigned 64-bit target parsed from filter text and matches objects whose UInt64
 * property has exactly that value.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class UInt64ComparerPredicate
    {
        UInt64 m_value;
        PropertyDescriptor m_property;

        public UInt64ComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(UInt64))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Negative text such as "-5" throws OverflowException, as does anything above
            // 18446744073709551615.
            m_value = UInt64.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            // Items of any type other than the descriptor's ComponentType throw ArgumentException
            // rather than returning false.
            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            UInt64 itemValue = (UInt64)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
