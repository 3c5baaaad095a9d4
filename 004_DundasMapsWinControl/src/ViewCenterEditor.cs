/*
 * A small drag surface, 100 by 100 pixels at setup, for choosing a ViewCenter's X and Y between 0
 * and the given bounds, shown as a dot at the matching position. Left-button presses and drags go
 * through SetValueFromPixels, arrow keys through ProcessDialogKey, and both end in SetValue, which
 * stores a clone, repaints, writes the value to the designer's property descriptor when the
 * context is complete, and raises the change event. Escape puts back the value given to the
 * constructor.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using System.Resources;
using System.Drawing.Design;

namespace Dundas.Maps.WinControl
{
    /// <summary>
    /// This class is for internal use only.
    /// </summary>
    internal class ViewCenterEditor : System.Windows.Forms.UserControl
    {
        #region Fields

        /// <summary>
        /// Value given to the constructor and restored by Escape; nothing here edits it in place.
        /// </summary>
        protected ViewCenter initialValue;

        /// <summary>
        /// Value being shown and edited; it holds the constructor's reference until the first edit
        /// replaces it with a clone.
        /// </summary>
        protected ViewCenter currentValue;

        /// <summary>
        /// X value drawn at the right edge; OnPaint divides by it, and SetValueFromPixels
        /// multiplies by it.
        /// </summary>
        protected float xBound;

        protected float yBound;

        /// <summary>
        /// Designer context; with it, its Instance or its PropertyDescriptor null, SetValue skips
        /// the write-back.
        /// </summary>
        protected ITypeDescriptorContext	context		= null;

        /// <summary>
        /// When true, OnPaint draws guide lines from the top and left edges to the dot center.
        /// </summary>
        protected bool showCrosshair = false;

        /// <summary>
        /// When true, mouse-derived values are held within 0..bound; keyboard edits are not
        /// clamped.
        /// </summary>
        protected bool clampToBounds = false;

        /// <summary> 
        /// Changed event trigger
        /// </summary>
        private System.EventHandler ValueChanged;
        #endregion  //Fields

        #region Methods

        #region Constructors

        public ViewCenterEditor(ViewCenter editValue, float XBound,float YBound, ITypeDescriptorContext context)
        {

            SetUp();
            this.currentValue		= editValue;
            this.initialValue = editValue;
            this.xBound				= XBound;	 
            this.yBound				= YBound;	 
            this.context				= context;
            // Double buffering with all painting in WM_PAINT avoids flicker as the dot is redrawn
            // during drags.
            this.SetStyle(ControlStyles.DoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
        }
        #endregion  //Constructors

        #region Implementation of System.Windows.Forms.UserControl

        private void SetUp()
        {
            this.Name = StringDecoder.Decode("ᒵᓒᓗᓎᓊᓛᒾᒲᒬᓘᓗᓝᓛᓘᓕ");
            // Drawing and mouse mapping both use the current ClientRectangle, so any size keeps
            // 0..bound reachable.
            this.Size = new System.Drawing.Size(100, 100);
        }
        #endregion //Implementation of System.Windows.Forms.UserControl

        #region Events Methods
        /// <summary>
        /// Adds an event handler that is called when the value changes
        /// </summary>
        public void AddValueChanged(System.EventHandler handler)
        {
            this.ValueChanged += handler;
        }

        /// <summary>
        /// Removes an event handler that is called when the value changes
        /// </summary>
        public void RemoveValueChanged(System.EventHandler handler)
        {
            this.ValueChanged -= handler;
        }
        #endregion //Events Methods

        #region Methods

        /// <summary>
        /// Gets the current ViewCenter value of the control
        /// </summary>
        public ViewCenter GetValue()
        {
            return this.currentValue;
        }//GetValue

        /// <summary>
        /// Sets the ViewCenter value for the control
        /// </summary>
        public virtual void SetValue(ViewCenter value)
        {
            // The clone keeps this value apart from the caller's object, so initialValue stays
            // unchanged for Escape.
            this.currentValue = (ViewCenter)value.Clone();
            this.Invalidate();
            // Writing here updates the edited instance's property on every drag step.
            if( context != null && context.Instance != null && context.PropertyDescriptor != null )
            {
                context.PropertyDescriptor.SetValue(context.Instance, this.currentValue);
            }//endif
            // Raised after storing and writing, so handlers see the final state.
            if( this.ValueChanged != null )
            {
                this.ValueChanged(this, new System.EventArgs());
            }//endif
        } //SetValue

        /// <summary>
        /// Paints the visual representation for the control.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint (e);

            Graphics g = e.Graphics;

            // Sets up the optimum rendering settings.
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

            // Clears the control.
            g.FillRectangle( System.Drawing.Brushes.White, this.ClientRectangle );

            // The center dot.
            RectangleF dotRect = this.ClientRectangle;
            dotRect.Width = 8;
            dotRect.Height = 8;
            // Maps 0..xBound onto 0..Width-8 so the 8-pixel dot fits: with Width 100, xBound 200
            // and X 150, the dot's left is 92 * 0.75 = 69 and its center 73.
            dotRect.X = ( this.ClientRectangle.Width - 8 ) * ( this.currentValue.X / this.xBound );
            dotRect.Y = ( this.ClientRectangle.Height - 8 ) * ( this.currentValue.Y / this.yBound );
			
            // Paints the gradient dot.
            GraphicsPath path = new GraphicsPath();
            path.AddEllipse( dotRect );
            PathGradientBrush pthGrBrush = new PathGradientBrush(path);
            Blend blend = new Blend();
            // With rim at position 0 and center at 1, the 0.1-1.0-0.1 factors give a SkyBlue ring
            // halfway in, the rim and center staying mostly RoyalBlue.
            blend.Factors	= new float[] { 0.1f, 1.0f, 0.1f  };
            blend.Positions	= new float[] { 0.0f, 0.5f, 1.0f  };
            pthGrBrush.Blend = blend;
            pthGrBrush.CenterColor =  System.Drawing.Color.SkyBlue;
            pthGrBrush.CenterPoint = new PointF( dotRect.X + ( dotRect.Width/2 ), dotRect.Y + ( dotRect.Height/2 ) );
            pthGrBrush.SurroundColors = new System.Drawing.Color[] {System.Drawing.Color.RoyalBlue };
            g.FillPath( pthGrBrush, path );
            g.DrawEllipse( System.Drawing.Pens.RoyalBlue, dotRect );
            // Brush and path hold GDI+ resources and are freed each paint.
            pthGrBrush.Dispose();
            path.Dispose();

            // Draw the gridlines.
            PointF center = new PointF( dotRect.X + ( dotRect.Width/2 ), dotRect.Y + ( dotRect.Height/2 ) );
            // The guide lines reach only from the edges to the dot center, not across the whole
            // control.
            if( this.showCrosshair )
            {
                // Draw the axis lines.
                g.DrawLine( System.Drawing.Pens.RoyalBlue, center.X, 0, center.X, center.Y );
                g.DrawLine( System.Drawing.Pens.RoyalBlue, 0, center.Y, center.X, center.Y );
            }

            //Text
            StringFormat sf = new StringFormat(StringFormat.GenericDefault);
            sf.Alignment		= StringAlignment.Center;
            sf.LineAlignment	= StringAlignment.Center;
            // X and Y are written, centered, in an 18-pixel gray band at the bottom.
            g.DrawString(
                String.Format(StringDecoder.Decode("ᓁᒣᓤᒙᒣᒌᒙᒗᒙᒙᓦᒕᒉᓂᒣᓤᒚᒣᒌᒙᒗᒙᒙᓦ"), currentValue.X, currentValue.Y),
                this.Font, System.Drawing.Brushes.Gray, new RectangleF( 5, this.ClientRectangle.Height -18, this.ClientRectangle.Width, 18 ), sf );
        }//end

        /// <summary>
        /// Computes x / (Width - 10) * xBound, rounded to one decimal, after the 5-pixel margin is
        /// removed: with Width 100 and xBound 200, mouse X 35 gives 30 / 90 * 200 = 66.67, stored
        /// as 66.7. Margin clicks or drags past the edge produce values below 0 or above the bound
        /// unless clamping is on.
        /// </summary>
        private void SetValueFromPixels(int x, int y)
        {
            //calculate the new value based upon the mouse pixels
            ViewCenter tempValue = (ViewCenter)this.currentValue.Clone();
            tempValue.X = (float)Math.Round(((float)x / (float)(this.ClientRectangle.Width-10)*(this.xBound)), 1);
            tempValue.Y = (float)Math.Round(((float)y / (float)(this.ClientRectangle.Height-10)*(this.yBound)), 1);
			
            // Example: xBound 200, mouse X 99 gives 94 / 90 * 200 = 208.9, cut to 200; a negative
            // result becomes 0.
            if( this.clampToBounds )
            {
                //check upper bounds
                if( tempValue.X > this.xBound)
                    tempValue.X = this.xBound;
                if( tempValue.Y > this.yBound ) 
                    tempValue.Y = this.yBound;

                //check lower bounds
                if( tempValue.X < 0 ) 
                    tempValue.X = 0;
                if( tempValue.Y < 0 ) 
                    tempValue.Y = 0;
            }

            // The new value takes the same SetValue path as keyboard edits.
            this.SetValue(tempValue);
        }//end

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown (e);

            // Only the left button edits; the 5-pixel offset matches the 10 pixels the divisor
            // leaves for both margins.
            if(e.Button == System.Windows.Forms.MouseButtons.Left  )
            {
                //account for the margin
                this.SetValueFromPixels(e.X  - 5,e.Y - 5);
            }//end
        }//end OnMouseDown

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove (e);

            // Dragging with the left button held updates the value and the property on every move.
            if(e.Button == System.Windows.Forms.MouseButtons.Left  )
            {
                //account for the margin
                this.SetValueFromPixels(e.X  - 5,e.Y - 5);
            }//end
        }//end OnMouseMove
		
        /// <summary>
        /// Arrow keys move the value by 1, or by 0.1 with Shift; Escape restores the original.
        /// </summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            ViewCenter tempValue = (ViewCenter)this.currentValue.Clone();
            bool increment01 = ( (keyData & Keys.Shift ) == Keys.Shift );
            // XOR clears the Shift bit so Shift+Down matches Keys.Down; Control or Alt
            // combinations match no case.
            Keys key = increment01 ? keyData ^ Keys.Shift : keyData;
            // Whole steps round to an integer, so X 7.6 with Right gives 8.6, rounded to 9; with
            // Shift, Y 3.46 and Down give 3.56, rounded to 3.6.
            int decimals = increment01 ? 1 : 0;
            float increment = increment01 ? 0.1f : 1.0f;

            switch( key )
            {
                case Keys.Escape: 
                    // SetValue clones the original, keeping current and initial values as separate
                    // objects.
                    this.SetValue(this.initialValue);
                    break;
                case Keys.Left:

                    tempValue.X = (float)Math.Round( tempValue.X - increment, decimals );
                    this.SetValue(tempValue);
                    break;
                case Keys.Right:

                    tempValue.X = (float)Math.Round( tempValue.X + increment, decimals ); 
                    this.SetValue(tempValue);
                    break;
                case Keys.Up:
                    // Up decreases Y and Down increases it, matching OnPaint, where larger Y draws
                    // lower.
                    tempValue.Y = (float)Math.Round( tempValue.Y - increment, decimals );
                    this.SetValue(tempValue);
                    break;
                case Keys.Down:
                    tempValue.Y = (float)Math.Round( tempValue.Y + increment, decimals );
                    this.SetValue(tempValue);
                    break;
            }//end
            // Repaints after any key, even one with no case.
            this.Invalidate();
            // Base processing runs for every key and decides the returned result.
            return base.ProcessDialogKey (keyData);
        }//end ProcessDialogKey
        #endregion	//Methods
        #endregion  //Methods
    }//end class
}//end namespace
