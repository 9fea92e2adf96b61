using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.ComponentModel;

namespace CslaC
{

/// <summary>
    /// Filters list objects based on one or more property filters.
    /// </summary>
    /// <typeparam name="T">
    /// The type of the objects in the list.
    /// </typeparam>
    /// <remarks>
    /// <para>
    /// This class
    /// implements a simple filter mechanism that only
    /// supports equality tests combined using AND logic.
    /// So you can build a filter string similar to the
    /// following:
    /// </para><para>
    /// "Property1=1 AND Property3='bar'"
    /// </para>
    /// </remarks>
    internal class DefaultFilterEngine<T> : IFilterEngine<T>
    {
        #region Fields

        string m_filterString;

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the filter string.
        /// </summary>
        /// <remarks>
        /// This class implements a simple filter mechanism
        /// that only supports equality tests combined using
        /// AND logic. So you can build a filter string similar
        /// to the following:
        /// </remarks>
        /// <example>"Property1=1 AND Property3='bar'"</example>
        public string FilterString
        {
            get { return m_filterString; }
            set
            {
                // Assigning the same string again skips the rebuild and keeps the existing
                // predicates.
                if (m_filterString != value)
                {
                    m_filterString = value;
                    BuildPredicates();
                }
            }
        }

        #endregion

        #region Predicates management

        List<Predicate<object>> m_predicates = new List<Predicate<object>>();

        #endregion

        #region string evaluation

        /// <summary>
        /// Creates an instance of the filter engine.
        /// </summary>
        public DefaultFilterEngine()
        { }

        /// <summary>
        /// Creates an instance of the filter engine.
        /// </summary>
        /// <param name="filterString">
        /// Filter expression.
        /// </param>
        public DefaultFilterEngine(string filterString)
        {
            FilterString = filterString;
        }

        /// <summary>
        /// Rebuilds one predicate per AND clause. A null or empty filter string leaves the list
        /// empty, so Evaluate then accepts every item.
        /// </summary>
        private void BuildPredicates()
        {
            // empty cache since we have changed our predicate criteria
            m_predicates.Clear();

            if (!string.IsNullOrEmpty(m_filterString))
            {
                // The separator needs a space on both sides and ignores case, so "A=1 and B=2"
                // gives two clauses. "A=1AND B=2" stays one clause and is rejected for having two
                // '=' signs.
                Regex reg = new Regex(" AND ", RegexOptions.IgnoreCase);
                string[] array = reg.Split(m_filterString);
                foreach (string s in array)
                {
                    m_predicates.Add(GetPredicate(s));
                }
            }
        }

        private Predicate<object> GetPredicate(string expression)
        {
            Predicate<object> predicate = null;
            // Any '=' inside the value also splits, so "Name='a=b'" yields three parts and throws,
            // even when quoted.
            string[] temp = expression.Split('=');

            // if temp.Length == 1, Equality operator `=` not found
            // if temp.Length > 2, more than one `=` operators. Only the = operator is supported in the syntax
            // if temp[0] == "", No Property Name has been provided
            // if temp[1] == "", No Property Value has been provided
            if (temp.Length != 2 || temp[0] == "" || temp[1].Trim() == "")
                throw new ArgumentException("Filter string must be of the form 'properyName=value'.","Filter");

            // Trimming comes after the emptiness check, so a clause like " =1" passes it. It then
            // fails the property lookup with an empty name.
            string propertyName = temp[0].Trim();
            string valuePart = temp[1].Trim();

            // if propertyName is surrounded by brackets, they are cut off
            if (!String.IsNullOrEmpty(propertyName) && propertyName[0] == '[')
            {
                // "[Name]" becomes "Name". Trim removes every leading and trailing bracket, not
                // just one pair.
                if (propertyName[propertyName.Length-1] != ']')
                    throw new ArgumentException("Unbalanced brackets in property name.", "Filter");
                else
                    propertyName = propertyName.Trim('[',']');
            }

            // Resolves the name through TypeDescriptor against T, not against the runtime type of
            // each item.
            PropertyDescriptor property = TypeDescriptor.GetProperties(typeof(T))[propertyName];

            // if PropertyDescriptor doesn't exist the propertyName is not a valid property
            if (property == null)
                throw new ArgumentException("The property '" + propertyName + "' is not a property of the list item type.", "Filter");

            // The regex form is detected before quote stripping because regex("...") carries its
            // own double quotes.
            if (property.PropertyType == typeof(string))
            {
                string tempRegex = GetRegularExpression(valuePart);
                // regex("") yields an empty pattern and falls through to the plain string
                // comparison.
                if (!String.IsNullOrEmpty(tempRegex))
                {
                    valuePart = tempRegex;
                    StringComparerPredicate predHelper = new StringComparerPredicate(property, valuePart, true);
                    predicate = new Predicate<object>(predHelper.Matches);
                    return predicate;
                }
            }

            // 'bar' or "bar" becomes bar. Trim strips all matching outer quotes, so ''bar'' also
            // becomes bar.
            if (valuePart[0] == '\'')
            {
                if (valuePart[valuePart.Length-1] != '\'')
                    throw new ArgumentException("Unbalanced quotes in property value.", "Filter");
                else
                    valuePart = valuePart.Trim('\'');
            }
            else if (valuePart[0] == '"')
            {
                if (valuePart[valuePart.Length-1] != '"')
                    throw new ArgumentException("Unbalanced quotes in property value.", "Filter");
                else
                    valuePart = valuePart.Trim('"');
            }

            // Both the keyword and a quoted 'null' become a null value, in any case. The numeric,
            // Char and Boolean comparers reject null.
            if (String.Compare(valuePart,"null",true) == 0)
                valuePart = null;

            // Only an exact type match selects a typed comparer. Nullable and other types go to
            // the general converter branch.
            Type propType = property.PropertyType;
            if (propType == typeof(SByte))
            {
                SByteComparerPredicate predHelper = new SByteComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Byte))
            {
                ByteComparerPredicate predHelper = new ByteComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Int16))
            {
                Int16ComparerPredicate predHelper = new Int16ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(UInt16))
            {
                UInt16ComparerPredicate predHelper = new UInt16ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Int32))
            {
                Int32ComparerPredicate predHelper = new Int32ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(UInt32))
            {
                UInt32ComparerPredicate predHelper = new UInt32ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Int64))
            {
                Int64ComparerPredicate predHelper = new Int64ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(UInt64))
            {
                UInt64ComparerPredicate predHelper = new UInt64ComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Char))
            {
                CharComparerPredicate predHelper = new CharComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Single))
            {
                SingleComparerPredicate predHelper = new SingleComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Double))
            {
                DoubleComparerPredicate predHelper = new DoubleComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Boolean))
            {
                BooleanComparerPredicate predHelper = new BooleanComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (propType == typeof(Decimal))
            {
                DecimalComparerPredicate predHelper = new DecimalComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else if (property.PropertyType == typeof(String))
            {
                // Non-regex strings compare exactly unless the value contains * or %, which turn
                // on wildcard matching.
                StringComparerPredicate predHelper = new StringComparerPredicate(property, valuePart, false);
                predicate = new Predicate<object>(predHelper.Matches);
            }
            else
            {
                // The fallback converts the text with the property's TypeConverter and compares it
                // through IComparable.
                PropertyComparerPredicate predHelper = new PropertyComparerPredicate(property, valuePart);
                predicate = new Predicate<object>(predHelper.Matches);
            }

            return predicate;
        }

        /// <summary>
        /// Returns the text between the quotes of regex("..."), or an empty string. For example,
        /// regex("^A.*") returns ^A.*. The pattern itself cannot contain a double quote.
        /// </summary>
        private string GetRegularExpression(string input)
        {
            string result = string.Empty;
            Regex reGex = new Regex(@"regex\s*\(\s*\""([^""]*)\""\s*\)", RegexOptions.IgnoreCase);
            if (reGex.IsMatch(input))
            {
                Match m = reGex.Match(input);
                if (m != null && m.Groups.Count > 1)
                {
                    result = m.Groups[1].Value;
                }
            }
            return result;
        }

        #endregion

        #region Evaluate

        /// <summary>
        /// Evaluates an object's properties against the filter.
        /// </summary>
        /// <param name="item">
        /// Item to be evaluated.
        /// </param>
        /// <returns>
        /// True if the object's properties match the filter
        /// criteria.
        /// </returns>
        public bool Evaluate(object item)
        {
            // AND semantics: stops at the first predicate that fails. An empty list returns true.
            foreach (Predicate<object> pred in m_predicates)
            {
                if (!(pred(item)))
                    return false;
            }

            return true;
        }
        #endregion
    }
}
