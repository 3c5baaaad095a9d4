/*
 * Edits a MapSize on the MapLocationEditor surface by treating Width as X and Height as Y, with
 * the crosshair turned on. The base constructor receives a MapLocation built from the size's
 * Parent, Width and Height; each later edit arrives through the SetValue override, which rebuilds
 * a MapSize from X and Y and writes that, not the location, to the designer property. GetSize
 * returns the latest size.
 */
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Resources;

namespace Dundas.Maps.WinControl
{
    /// <summary>
    /// This class is for internal use only.
    /// </summary>
    internal class MapSizeEditor : MapLocationEditor 
    {
        #region Fields
        private MapSize mapSizeValue;
        #endregion  //Fields

        #region Methods

        #region Constructors

        public MapSizeEditor(MapSize editValue, float XBound, float YBound, ITypeDescriptorContext context):
            base( new MapLocation( editValue.Parent, editValue.Width, editValue.Height ), XBound, YBound, context  )
        {
            this.mapSizeValue = editValue;
            this.showCrosshair = true;
        }
        #endregion //Constructors

        #region Implementation of WinControl.MapLocationEditor
        public override void SetValue(MapLocation value)
        {
            // Unlike the base version this raises no ValueChanged (the base keeps that event
            // private); callers read the result through GetSize.
            this.currentValue = (MapLocation)value.Clone();
            this.mapSizeValue = new MapSize(value.Parent, value.X , value.Y);
            this.Invalidate();
            if( context != null && context.Instance != null && context.PropertyDescriptor != null )
            {
                context.PropertyDescriptor.SetValue(context.Instance, this.mapSizeValue);
            }//endif
        }


        #endregion //Implementation of WinControl.MapLocationEditor
        /// <summary>
        /// Gets the current MapSize value of the control
        /// </summary>
        public MapSize GetSize()
        {
            return this.mapSizeValue;
        }
        #endregion  //Methods
    }
}
