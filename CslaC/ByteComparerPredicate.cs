/*
 * Parses a byte target once in the constructor; Matches then reads the descriptor's property from
 * each object and reports whether it equals that target.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class ByteComparerPredicate
    {
        byte m_value;
        PropertyDescriptor m_property;

        public ByteComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Byte))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Values outside 0 to 255 fail here: "256" or "-1" throws OverflowException and
            // non-numeric text throws FormatException, before any item is tested.
            m_value = Byte.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            byte itemValue = (byte)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
