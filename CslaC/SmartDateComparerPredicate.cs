/*
 * Matches objects whose SmartDate property compares equal to a SmartDate built from filter text,
 * using that type's own CompareTo.
 */
using System;
using System.ComponentModel;
using Csla;

namespace CslaC
{
    internal class SmartDateComparerPredicate
    {
        SmartDate m_value;
        PropertyDescriptor m_property;

        public SmartDateComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");

            m_property = property;
            // When value is null the field keeps its default SmartDate; otherwise assigning Text
            // lets SmartDate do the parsing.
            if (value != null) {
                m_value.Text=value;
            }
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            SmartDate itemValue = (SmartDate)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
