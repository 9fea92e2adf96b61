using System;

namespace CslaC
{
    /// <summary>
    /// Decides which items of a list pass a filter string.
    /// </summary>
    /// <typeparam name="T">
    /// The type of the objects in the list.
    /// </typeparam>
    public interface IFilterEngine<T>
    {
        /// <summary>
        /// Gets or sets the filter string.
        /// </summary>
        string FilterString { get; set; }

        /// <summary>
        /// Returns true if the item matches the filter.
        /// </summary>
        bool Evaluate(object item);
    }
}
