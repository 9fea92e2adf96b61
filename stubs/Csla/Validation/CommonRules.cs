// Stand-in for the CSLA business-object framework (Csla.Validation.CommonRules): the common
// string rules, reading the named property of the target by reflection.
using System;

namespace Csla.Validation
{
    public static class CommonRules
    {
        private static string GetString(object target, string propertyName)
        {
            return Convert.ToString(target.GetType().GetProperty(propertyName).GetValue(target, null));
        }

        /// <summary>Broken when the property is Nothing or "".</summary>
        public static bool StringRequired(object target, RuleArgs e)
        {
            if (string.IsNullOrEmpty(GetString(target, e.PropertyName)))
            {
                e.Description = e.PropertyName + " required";
                return false;
            }
            return true;
        }

        /// <summary>Broken when the property is longer than MaxLengthRuleArgs.MaxLength.</summary>
        public static bool StringMaxLength(object target, RuleArgs e)
        {
            int max = ((MaxLengthRuleArgs)e).MaxLength;
            string value = GetString(target, e.PropertyName);
            if (value != null && value.Length > max)
            {
                e.Description = e.PropertyName + " can not exceed " + max + " characters";
                return false;
            }
            return true;
        }

        [Serializable]
        public class MaxLengthRuleArgs : RuleArgs
        {
            public MaxLengthRuleArgs(string propertyName, int maxLength) : base(propertyName) { MaxLength = maxLength; }

            public int MaxLength { get; private set; }
        }
    }
}
