using System;
using System.ComponentModel;
using System.Text;
using System.Text.RegularExpressions;

namespace CslaC
{
    /// <summary>
    /// Define MatchPredicate for matching specific Property of an Object with Predicate search
    /// Note: For Like Search Supports * and %
    /// </summary>
    internal class StringComparerPredicate
    {
        string m_value;
        PropertyDescriptor m_property;
        Regex m_regEx;

        /// <summary>
        /// Define Matching Predicate for a String Type using Regular Expression (Regex)
        /// Note: * and % is wildcard for matching string pattern
        /// </summary>
        /// <param name="property">Property of Object which is to be matched</param>
        /// <param name="value">Value defined for match in Regular Expression Regex</param>
        /// <param name="isRegex">This property can be set to true if you want to search                              using regular expressions, Regular Expression Format is                              Different From Like Search Format</param>
        public StringComparerPredicate(PropertyDescriptor property, string value,bool isRegex)
        {
            if (property == null)
                throw new ArgumentNullException("property");

            m_property = property;
            m_value = value;

            if(isRegex)
            {
                // The pattern is used as given, without anchors, so it matches anywhere in the
                // value.
                m_regEx = new Regex(m_value, RegexOptions.IgnoreCase);
            }
            else
            {
                //For Like Search
                if (m_value != null && (m_value).IndexOfAny(new char[2] { '%', '*' }) > -1)
                {
                    StringBuilder sb = new StringBuilder();
                    // Only the start is anchored. "ab*" becomes ^ab.* and "a*z" becomes ^a.*z, so
                    // a value like "azz" also matches the second. Other characters are escaped, so
                    // they match only themselves.
                    sb.Append("^");
                    foreach (char c in m_value)
                    {
                        if (c == '*' || c == '%')
                            sb.Append(".*");
                        else
                            sb.Append(Regex.Escape(c.ToString()));
                    }
                    // Wildcard matching ignores case, but the plain comparison without wildcards
                    // is case-sensitive.
                    m_regEx = new Regex(sb.ToString(), RegexOptions.IgnoreCase);
                }
            }
        }
 
        /// <summary>
        /// Match the Property of an Object with the defined Predicate
        /// </summary>
        /// <param name="item">Object of type T</param>
        public bool Matches(object item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (m_property.ComponentType != item.GetType())
                throw new ArgumentException("item");

            string itemValue = (string)m_property.GetValue(item);

            bool match = false;
            // An empty or null filter value matches only null or empty item values. A null or
            // empty item value never matches a non-empty filter.
            if (string.IsNullOrEmpty(m_value))
                match = string.IsNullOrEmpty(itemValue);
            else if (!string.IsNullOrEmpty(itemValue))
                if (m_regEx == null)
                    match = (m_value.CompareTo(itemValue) == 0);
                else
                {
                    Match m = m_regEx.Match(itemValue);
                    match = m.Success;
                }
            return match;
        }
    }
}
