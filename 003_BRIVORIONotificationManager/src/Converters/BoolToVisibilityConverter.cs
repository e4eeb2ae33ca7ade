/*
 * Maps a bool binding source to Visible or Collapsed and back; a string parameter that parses as
 * "true" inverts the mapping in both directions.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace BRIVORIO.NotificationManager.Converters
{
    [ValueConversion(typeof(bool), typeof(Visibility))]
    public sealed class BoolToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null or non-bool value counts as false, so it yields Collapsed.
            bool val = (value as bool?) == true;
            if (parameter != null && Boolean.Parse((String)parameter))
            {
                val = !val;
            }
            return val ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Hidden and Collapsed both convert back to false, as does any non-Visibility value.
            bool val = value is Visibility && (Visibility)value == Visibility.Visible;
            if (parameter != null && Boolean.Parse((String)parameter))
            {
                val = !val;
            }
            return val;
        }
    }
}
