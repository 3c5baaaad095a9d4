/*
 * Converts MapPoint values to and from text such as "1.5, 2" for the property grid, and to an
 * InstanceDescriptor so a designer can write a point as a constructor call taking X and Y. Parsing
 * and formatting both use the culture's list separator and the standard Double converter, so text
 * produced by ConvertTo parses back through ConvertFrom under the same culture. GetProperties and
 * CreateInstance let the grid expand a point into X and Y rows and build a new point when either
 * row is edited.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Collections;
using System.Reflection;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
namespace Dundas.Maps.WinControl
{
	internal class MapPointConverter:System.ComponentModel.ExpandableObjectConverter
	{
        #region public methods

		/// <summary>
		/// Accepting strings is what lets the property grid pass typed text to ConvertFrom; other
		/// source types are left to the expandable-object base.
		/// </summary>
		public override bool CanConvertFrom(ITypeDescriptorContext context,Type sourceType)
		{
			// We're only interested in conversions from Strings.
			if (sourceType == typeof(string))
				return true;

			return base.CanConvertFrom(context,sourceType);
		}


        /// <summary>
        /// InstanceDescriptor support is what designer code generation asks for; string output is
        /// still reported by the base converter.
        /// </summary>
        public override bool CanConvertTo(
            ITypeDescriptorContext context, Type destinationType)
        {
            // We can convert to an InstanceDescriptor.
            if (destinationType == typeof(InstanceDescriptor))
                return true;

            return base.CanConvertTo(context, destinationType);
        }

        public override object ConvertFrom(
            ITypeDescriptorContext context, CultureInfo culture, object value)
        {

            String s = value as String;

            if (s == null)
                return base.ConvertFrom(context, culture, value);

            // Empty or whitespace-only text yields null rather than a point.
            s = s.Trim();
            if (s.Length == 0)
                return null;

            if (culture == null)
                culture = CultureInfo.CurrentCulture;
            // Only the first character of the list separator splits the text, e.g. en-US "," turns
            // "1.5, 2" into "1.5" and " 2", and the Double converter parses each part with the
            // same culture.
            char ch = culture.TextInfo.ListSeparator[0];
            string[] arrStr = s.Split(ch);
            double[] arr = new double[arrStr.Length];
            TypeConverter doubleConv =
                TypeDescriptor.GetConverter(typeof(Double));
            for (int i = 0; i < arr.Length; i++)
            {
                arr[i] = (System.Double)doubleConv.ConvertFromString(
                    context, culture, arrStr[i]);
            }

            // The count is checked only after every part has parsed, so "1, 2, x" fails inside the
            // Double converter, while "1, 2, 3" parses all three parts and then reaches this
            // ArgumentException.
            if (arr.Length != 2)
            {
                throw new ArgumentException("dgWrapperClassConverter_FormatError");
            }

            return new MapPoint(arr[0], arr[1]);
        }

        public override object ConvertTo(
            ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == null)
            {
                throw new ArgumentNullException("destinationType");
            }

            // If the object to convert is MapPoint and we
            // are asked to convert this object to a String,
            // then convert it.
            if ((value is MapPoint) && destinationType == typeof(String))
            {
                MapPoint p = (MapPoint) value;
                if (culture == null)
                    culture = CultureInfo.CurrentCulture;
                // Separator plus a space gives X=1.5, Y=2 as "1.5, 2" under en-US, which the split
                // in ConvertFrom reads back.
                String separator = culture.TextInfo.ListSeparator + " ";
                TypeConverter doubleConv =
                    TypeDescriptor.GetConverter(typeof(Double));
                string[] strValues = new string[2];
                int j = 0;
                strValues[j++] = doubleConv.ConvertToString(context, culture, p.X);
                strValues[j++] = doubleConv.ConvertToString(context, culture, p.Y);
                return String.Join(separator, strValues);
            }

            // If destinationType is an InstanceDescriptor, then convert it.
            if (destinationType == typeof(InstanceDescriptor))
            {
                // The (double, double) constructor is looked up by signature so the designer can
                // emit new MapPoint(X, Y); if it is not found, conversion falls through to the
                // base.
                MapPoint p = (MapPoint) value;

                // The InstanceDescriptor operates on methods and arguments,
                // so we need to retrieve the constructor of MapPoint
                // that takes an X and Y as arguments.
                ConstructorInfo ci = typeof(MapPoint).GetConstructor(
                    new Type[]{typeof(double),typeof(double)});
                if (ci != null)
                {
                    return new InstanceDescriptor(ci, new object[]{p.X, p.Y});
                }

            }

            return base.ConvertTo(context, culture, 
                value, destinationType);
        }

        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override PropertyDescriptorCollection GetProperties(
            ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            // Sorting by this name list fixes the expanded rows to X then Y instead of the default
            // order.
            PropertyDescriptorCollection pdc =
                TypeDescriptor.GetProperties(typeof(MapPoint), attributes);
            return pdc.Sort(new string[] { "X", "Y" });
        }

        public override bool GetCreateInstanceSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override object CreateInstance(
            ITypeDescriptorContext context, IDictionary propertyValues)
        {
            // The grid supplies the current sub-property values keyed by name; both must be boxed
            // doubles or an ArgumentException is thrown, and a new point is returned instead of
            // changing the old one.
            if (propertyValues == null)
                throw new ArgumentNullException("CreateInstance_NullPointer");

            object x = propertyValues["X"];
            object y = propertyValues["Y"];

            if (x == null || y == null ||
                !(x is Double) || !(y is Double))
                throw new ArgumentException("dgWrapperClassConverter_FormatError");
            
            return new MapPoint((Double)x, (Double)y);
            
        }

        #endregion

    }

}
