/*
 * Parses a signed byte once from filter text and checks whether each object's sbyte property holds
 * that same value.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class SByteComparerPredicate
    {
        sbyte m_value;
        PropertyDescriptor m_property;

        public SByteComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(SByte))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Valid range is -128 to 127: "-128" parses, "128" throws OverflowException, and the
            // exception surfaces when the predicate is created.
            m_value = SByte.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            sbyte itemValue = (sbyte)m_property.GetValue(item);
            // CompareTo returns 0 only for equal values, so this is a plain equality test.
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
