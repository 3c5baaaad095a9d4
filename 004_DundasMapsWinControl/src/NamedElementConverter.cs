/*
 * Offers "(none)" as the only drop-down choice for a string property while, being non-exclusive,
 * still accepting any other typed text.
 */
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
namespace Dundas.Maps.WinControl
{
	internal class NamedElementConverter:System.ComponentModel.StringConverter
	{
		#region public methods

        
        /// <summary>
        /// Returning false lets typed values outside the list stand.
        /// </summary>
        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            return false;
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true; 
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            ArrayList vals = new ArrayList();
            vals.Add("(none)");

            return new TypeConverter.StandardValuesCollection(vals);

        }

        #endregion

        
    }

}
