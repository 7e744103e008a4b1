/*
 * Orders two objects by the value of one named property read through reflection, for use by a
 * sorting list. Compare fetches both values and sends them to CompareAscending, which tries
 * IComparable, then equality, then a null x, then string form; descending order negates that
 * result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections;
using System.Reflection;


namespace GalraNo.Controls.Grids
{
    public class PropertyComparer<T> : IComparer<T>
    {
        private PropertyDescriptor _property;
        private ListSortDirection _direction;
        public PropertyComparer(PropertyDescriptor property,
            ListSortDirection direction)
        {
            _property = property;
            _direction = direction;
        }


        #region IComparer<T> Members

        public int Compare(T xWord, T yWord)
        {
            // Get property values
            object xValue = GetPropertyValue(xWord, _property.Name);
            // Values are looked up by name on each object's runtime type, not read through the
            // PropertyDescriptor itself.
            object yValue = GetPropertyValue(yWord, _property.Name);

            // Determine sort order
            if (_direction == ListSortDirection.Ascending)
           {                return CompareAscending(xValue, yValue);            }            else            {                return CompareDescending(xValue, yValue);            }
        }

        public bool Equals(T xWord, T yWord)
        {
            return xWord.Equals(yWord);
        }

        public int GetHashCode(T obj)
        {
            return obj.GetHashCode();
        }

        #endregion

        // Compare two property values of any type
        private int CompareAscending(object xValue, object yValue)
        {
            int result;

            // If values implement IComparable.
            if (xValue is IComparable)
            {
                // When x is comparable its CompareTo decides alone, with y passed as is; e.g. 3
                // against 5 gives a negative number.
                result = ((IComparable)xValue).CompareTo(yValue);
            }

            // If values are equal.
            else if (object.Equals(xValue, yValue))
            {
                result = 0;
            }
            else if (xValue == null)
            {
                // A null x sorts before any non-null y.
                result = -1;
            }
            else
            {
                // Fallback for values without IComparable: their ToString text is compared, e.g.
                // "B" against "A" gives a positive number.
                result = xValue.ToString().CompareTo(yValue.ToString());
            }
            return result;
        }

        private int CompareDescending(object xValue, object yValue)
        {
            // Negating flips the order: a result of 1 becomes -1.
            return CompareAscending(xValue, yValue) * -1;
        }

        private object GetPropertyValue(T value, string property)
        {
            //use reflection to get the value of the property of object.
            PropertyInfo propertyInfo = value.GetType().GetProperty(property);
            return propertyInfo.GetValue(value, null);
        }
    }    
}
