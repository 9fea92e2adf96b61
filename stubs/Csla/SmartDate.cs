// Stand-in for the CSLA business-object framework (Csla.SmartDate): a date that may be empty,
// read and written as text. Only the members this project calls.
using System;

namespace Csla
{
    [Serializable]
    public struct SmartDate : IComparable, IComparable<SmartDate>, IEquatable<SmartDate>
    {
        // DateTime.MinValue (the default) is the empty date.
        private DateTime _date;

        public bool IsEmpty { get { return _date == DateTime.MinValue; } }

        public DateTime Date { get { return _date; } }

        /// <summary>Short date text in the current culture; "" when empty. Blank text sets an empty date.</summary>
        public string Text
        {
            get { return IsEmpty ? "" : _date.ToShortDateString(); }
            set { _date = string.IsNullOrWhiteSpace(value) ? DateTime.MinValue : DateTime.Parse(value); }
        }

        public int CompareTo(SmartDate other) { return _date.CompareTo(other._date); }

        public int CompareTo(object obj)
        {
            if (obj is SmartDate) return CompareTo((SmartDate)obj);
            if (obj is DateTime) return _date.CompareTo((DateTime)obj);
            throw new ArgumentException("Value is not a SmartDate.", "obj");
        }

        public bool Equals(SmartDate other) { return _date == other._date; }
        public override bool Equals(object obj) { return obj is SmartDate && Equals((SmartDate)obj); }
        public override int GetHashCode() { return _date.GetHashCode(); }
        public override string ToString() { return Text; }

        public static bool operator ==(SmartDate a, SmartDate b) { return a.Equals(b); }
        public static bool operator !=(SmartDate a, SmartDate b) { return !a.Equals(b); }
    }
}
