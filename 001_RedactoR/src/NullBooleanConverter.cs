/*
 * Converts a bound value to a Boolean in both directions, treating a database null (DBNull) as
 * false.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using Microsoft.VisualBasic.CompilerServices;

namespace RedactoR
{
    public class NullBooleanConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is DBNull)
            {
                return false;
            }

            return Conversions.ToBoolean(value);
        }

        /// <summary>
        /// ConvertBack has no DBNull case, so a false value is never turned back into DBNull.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return Conversions.ToBoolean(value);
        }
    }
}
