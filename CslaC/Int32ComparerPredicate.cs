/*
 * Matches objects whose Int32 property equals a target parsed from filter text; the descriptor and
 * target are fixed at construction and read on every call.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class Int32ComparerPredicate
    {
        Int32 m_value;
        PropertyDescriptor m_property;

        public Int32ComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Int32))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            m_value = Int32.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            // The item's runtime type must equal the descriptor's ComponentType exactly; any other
            // type, a subclass included, throws ArgumentException instead of returning false.
            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            Int32 itemValue = (Int32)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
