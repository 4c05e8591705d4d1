using System;
using System.Globalization;
using System.Windows.Data;

namespace Scraper
{
    /// <summary>
    /// Joins a selector's RadioButton to its UISetting's State: the button whose index (the parameter) equals
    /// the State is checked, and checking a button makes its index the State.
    /// </summary>
    public class StateConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return (int)value == System.Convert.ToInt32(parameter);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return (bool)value ? System.Convert.ToInt32(parameter) : Binding.DoNothing;
        }
    }
}
