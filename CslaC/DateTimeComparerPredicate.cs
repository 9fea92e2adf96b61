/*
 * Turns filter text into a DateTime once, then tests each object's DateTime property for equality
 * with it through CompareTo.
 */
using System;
using System.ComponentModel;

namespace CslaC
{
    internal class DateTimeComparerPredicate
    {
        DateTime m_value;
        PropertyDescriptor m_property;

        public DateTimeComparerPredicate(PropertyDescriptor property, string value)
        {
            if (property == null)
                throw new ArgumentNullException("property");
            if (property.PropertyType != typeof(DateTime))
                throw new ArgumentException("property");
            if (String.IsNullOrEmpty(value))
                throw new ArgumentNullException("value");

            m_property = property;
            // DateTime.Parse follows the current culture; later only equal tick counts match, so
            // an item holding a time of day will not equal a bare date.
            m_value = DateTime.Parse(value);
        }

        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            DateTime itemValue = (DateTime)m_property.GetValue(item);
            return m_value.CompareTo(itemValue) == 0;
        }
    }
}
