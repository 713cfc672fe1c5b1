namespace TeldaFen.Grid
{
    using System.Collections;

    /// <summary>
    /// Dialog to select columns from an view to add back into a filter profile
    /// </summary>
    public partial class SelectColumns
    {
        /// <summary>
        /// Sorting class
        /// </summary>
        public class FieldSort : IComparer
        {
            /// <summary>
            /// Compares two objects and returns a value indicating whether one is less than, equal to, or greater than the other.
            /// </summary>
            /// <remarks>
            /// The objects are fields to be sorted
            /// </remarks>
            /// <param name="firstObject">First Object to Compare</param>
            /// <param name="secondObject">Second Object to Compare</param>
            /// <returns>Value indicating whether one is less than, equal to, or greater than the other.</returns>
            public int Compare(object firstObject, object secondObject)
            {
                // Cast the first object to a field class
                FieldClass firstField = (FieldClass)firstObject;

                // Cast the second object to a field class
                FieldClass secondField = (FieldClass)secondObject;

                // Matching display names are equal
                if (firstField.DisplayName == secondField.DisplayName)
                {
                    // Equal names, including two nulls, return 0.
                    return 0;
                }

                // A missing display name matches an empty one
                if ((firstField.DisplayName ?? "") == (secondField.DisplayName ?? ""))
                {
                    // Reached only when one name is null and the other empty, since equal names
                    // already returned above.
                    return 0;
                }

                if (firstField.DisplayName != secondField.DisplayName)
                {
                    // Different names are ordered alphabetically.
                    return string.Compare(firstField.DisplayName, secondField.DisplayName);
                }

                return 0;
            }
        }
    }
}
