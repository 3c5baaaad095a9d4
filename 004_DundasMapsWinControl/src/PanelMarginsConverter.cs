/*
 * Converts PanelMargins to and from four integers in Left, Top, Right, Bottom order separated by
 * the culture's list separator, and shows the four sides as expandable sub-properties in the same
 * order. ConvertTo writes the form that ConvertFrom expects, so a value round-trips under one
 * culture. Error messages are fetched with MessageLookup.Get.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
namespace Dundas.Maps.WinControl
{
	internal class PanelMarginsConverter:System.ComponentModel.TypeConverter
	{
        

        /*************************************************************
     * 
     *  NOTE: Provides string-conversion and sub-properties for
     *  PanelMargins type.
     * */

        public override bool CanConvertFrom(
            ITypeDescriptorContext context, Type sourceType)
        {
            // We can only handle strings.
            if (sourceType == typeof(string))
                return true;

            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertTo(
            ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == null)
            {
                throw new ArgumentNullException(
                    MessageLookup.Get("dgWrapperMarginsConverter_destinationTypeNull"));
            }

            // If the object to convert is PanelMargins and we
            // are asked to convert this object to a String,
            // then convert it.
            if ((value is PanelMargins) && destinationType == typeof(String))
            {
                PanelMargins m = (PanelMargins) value;
                if (culture == null)
                    culture = CultureInfo.CurrentCulture;
                string separator = culture.TextInfo.ListSeparator;
                // {0} is the separator and {1} to {4} are the sides, so under en-US Left=1, Top=2,
                // Right=3, Bottom=4 becomes "1, 2, 3, 4".
                string strFormat = "{1}{0} {2}{0} {3}{0} {4}";
                return string.Format(strFormat,
                    separator,
                    m.Left.ToString(culture),
                    m.Top.ToString(culture),
                    m.Right.ToString(culture),
                    m.Bottom.ToString(culture)
                );
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override object ConvertFrom(
            ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            // Try to cast the value to a String.
            string strValue = value as string;
            if (strValue == null)
                return base.ConvertFrom(context, culture, value);
            strValue = strValue.Trim();
            // Empty text goes to the base TypeConverter, which has no string conversion of its
            // own, so it ends in an exception instead of producing a default margin.
            if (strValue.Length == 0)
            {
                return base.ConvertFrom(context, culture, strValue);
            }

            // If the culture wasn't specified, use the current culture.
            if (culture == null)
                culture = CultureInfo.CurrentCulture;

            // We're expecting the value to include four separator-delimited integers.
            char separator = culture.TextInfo.ListSeparator[0];
            // Only the first separator character splits, and exactly four parts are required, so
            // "1, 2, 3" throws before any parsing; int.Parse accepts the space after each
            // separator, so " 2" reads as 2, while non-numeric or out-of-range parts throw
            // FormatException or OverflowException.
            string[] strParts = strValue.Split(separator);
            if (strParts.Length != 4)
                throw new ArgumentException(
                    MessageLookup.Get("dgWrapperMarginsConverter_format"));

            // Parse the string into an instance of PanelMargins.
            return new PanelMargins(
                int.Parse(strParts[0], culture),
                int.Parse(strParts[1], culture),
                int.Parse(strParts[2], culture),
                int.Parse(strParts[3], culture)
            );
        }
        // Shows that PanelMargins has subproperties.
        public override PropertyDescriptorCollection GetProperties(
            ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            // Sorting keeps the expanded rows in the same Left, Top, Right, Bottom order as the
            // string form.
            PropertyDescriptorCollection pdc =
                TypeDescriptor.GetProperties(typeof(PanelMargins), attributes);
            return pdc.Sort(new string[] { "Left", "Top", "Right", "Bottom" } );
        }

        /// <summary>
        /// Returning true is what makes the grid call GetProperties and show the sides as child
        /// rows.
        /// </summary>
        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            return true;
        }


    }

}
