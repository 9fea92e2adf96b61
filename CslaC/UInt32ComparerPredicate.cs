/*
 * Builds an equality test for a UInt32 property: the target is validated and parsed from text
 * once, then each call reads and compares the item's value.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class UInt32ComparerPredicate
    {
        UInt32 m_value;
        PropertyDescriptor m_property;

        public UInt32ComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(UInt32))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Valid text is 0 to 4294967295; "4294967296" throws OverflowException.
            m_value = UInt32.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            // The constructor's type check on the descriptor is what lets this cast unbox the
            // property value as a UInt32.
            UInt32 itemValue = (UInt32)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
