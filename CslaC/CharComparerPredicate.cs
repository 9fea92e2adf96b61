/*
 * Compares a char property of each object against one character taken from filter text, which the
 * constructor checks and parses once.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class CharComparerPredicate
    {
        char m_value;
        PropertyDescriptor m_property;

        public CharComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(Char))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // Char.Parse needs exactly one character: "a" gives 'a', while "ab" throws
            // FormatException; the later comparison is ordinal, so 'a' does not match 'A'.
            m_value = Char.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            char itemValue = (char)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
