/*
 * Parses an unsigned 16-bit target once from filter text and reports whether each object's UInt16
 * property equals it.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class UInt16ComparerPredicate
    {
        UInt16 m_value;
        PropertyDescriptor m_property;

        public UInt16ComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            // The descriptor must be declared exactly as UInt16; a property of another integer
            // type is rejected even if the text would fit.
            if (property.PropertyType != typeof(UInt16))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Accepted range is 0 to 65535; "65536" or "-1" throws OverflowException at
            // construction, before any item is evaluated.
            m_value = UInt16.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            UInt16 itemValue = (UInt16)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
