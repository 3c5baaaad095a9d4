/*
 * A drag surface for an Offset whose range runs from an origin to a bound on each axis, drawing
 * the value as a dot with fixed axis lines through the control's middle. A left-button press or
 * drag, or an arrow key, yields a new value; the pixel path maps across the origin-to-bound span
 * and negates Y, so larger Y values sit higher. Every change runs through SetValue, which stores a
 * clone, repaints, writes it back through the designer's property descriptor when the context is
 * complete, and raises the change event. Escape restores the constructor's value.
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
    internal class OffsetEditor : System.Windows.Forms.UserControl
    {
        #region Fields

        /// <summary>
        /// Value given to the constructor, restored by Escape; edits here work on clones and never
        /// change it in place.
        /// </summary>
        protected Offset initialValue;

        /// <summary>
        /// Value shown and edited; it starts as the constructor's reference and becomes a
        /// control-owned clone after the first edit.
        /// </summary>
        protected Offset currentValue;

        /// <summary>
        /// X value at the left edge; the horizontal span is xBound - xOrigin, which OnPaint divides
        /// by.
        /// </summary>
        protected float xOrigin;

        /// <summary>
        /// Because OnPaint negates Y, the top edge shows Y equal to -yOrigin and the bottom Y equal
        /// to -yBound; with yOrigin -50 and yBound 50, the top is Y 50 and the bottom Y -50.
        /// </summary>
        protected float yOrigin;

        protected float xBound;

        protected float yBound;

        /// <summary>
        /// Designer context; if it, its Instance or its PropertyDescriptor is null, SetValue only
        /// stores and repaints.
        /// </summary>
        protected ITypeDescriptorContext	context		= null;

        /// <summary>
        /// True by default here: OnPaint then draws fixed horizontal and vertical lines through the
        /// control's middle, independent of the dot.
        /// </summary>
        protected bool showCrosshair = true;

        /// <summary>
        /// When true, pixel-derived values are limited to 0..bound after the origin shift and Y
        /// negation; keyboard edits are not clamped.
        /// </summary>
        protected bool clampToBounds = false;

        /// <summary> 
        /// Changed event trigger
        /// </summary>
        private System.EventHandler ValueChanged;
        #endregion  //Fields

        #region Methods

        #region Constructors

        public OffsetEditor(Offset editValue, float xOrigin, float yOrigin, float xBound,float yBound, ITypeDescriptorContext context)
        {

            SetUp();
            this.currentValue		= editValue;
            this.initialValue = editValue;
            this.xOrigin			= xOrigin;
            this.yOrigin			= yOrigin;
            this.xBound				= xBound;	 
            this.yBound				= yBound;	 
            this.context				= context;
            // Double buffering with all painting in WM_PAINT prevents flicker while the dot is
            // redrawn on every drag step.
            this.SetStyle(ControlStyles.DoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
        }
        #endregion  //Constructors

        #region Implementation of System.Windows.Forms.UserControl

        private void SetUp()
        {
            this.Name = StringDecoder.Decode("ᒵᓒᓗᓎᓊᓛᒾᒲᒬᓘᓗᓝᓛᓘᓕ");
            // The paint and mouse mapping scale to the current ClientRectangle, so resizing keeps
            // the full range reachable.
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
        /// Gets the current Offset value of the control
        /// </summary>
        public Offset GetValue()
        {
            return this.currentValue;
        }//GetValue

        /// <summary>
        /// Sets the Offset value for the control
        /// </summary>
        public virtual void SetValue(Offset value)
        {
            // Cloning keeps the stored value separate from the caller's object, so Escape still
            // finds initialValue unchanged.
            this.currentValue = (Offset)value.Clone();
            this.Invalidate();
            // Writing through the descriptor makes the edited instance's property follow every
            // drag step.
            if( context != null && context.Instance != null && context.PropertyDescriptor != null )
            {
                context.PropertyDescriptor.SetValue(context.Instance, this.currentValue);
            }//endif
            // Raised last, so handlers see the stored and written value.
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
            // With Width 100, xOrigin -50 and xBound 50, X 0 gives 92 * (50 / 100) = 46, so the
            // dot center is 50, on the vertical axis line.
            dotRect.X = ( this.ClientRectangle.Width - 8 ) * ( (this.currentValue.X - this.xOrigin) / (this.xBound - this.xOrigin) );
            // Y is negated before scaling: with yOrigin -50, yBound 50 and Y 10, (-10 + 50) / 100
            // = 0.4 gives a dot top of 36.8, above the middle line.
            dotRect.Y = ( this.ClientRectangle.Height - 8 ) * ( (-this.currentValue.Y - this.yOrigin) / (this.yBound - this.yOrigin) );
			
            // Paints the gradient dot.
            GraphicsPath path = new GraphicsPath();
            path.AddEllipse( dotRect );
            PathGradientBrush pthGrBrush = new PathGradientBrush(path);
            Blend blend = new Blend();
            // Position 0 is the rim and 1 the center, and each factor is the share of CenterColor,
            // giving a SkyBlue ring halfway in with a mostly RoyalBlue rim and center.
            blend.Factors	= new float[] { 0.1f, 1.0f, 0.1f  };
            blend.Positions	= new float[] { 0.0f, 0.5f, 1.0f  };
            pthGrBrush.Blend = blend;
            pthGrBrush.CenterColor =  System.Drawing.Color.SkyBlue;
            pthGrBrush.CenterPoint = new PointF( dotRect.X + ( dotRect.Width/2 ), dotRect.Y + ( dotRect.Height/2 ) );
            pthGrBrush.SurroundColors = new System.Drawing.Color[] {System.Drawing.Color.RoyalBlue };
            g.FillPath( pthGrBrush, path );
            g.DrawEllipse( System.Drawing.Pens.RoyalBlue, dotRect );
            // Brush and path hold GDI+ resources and are released every paint.
            pthGrBrush.Dispose();
            path.Dispose();

            // Draw the gridlines.
            if( this.showCrosshair )
            {
                // Draw the axis lines.
                g.DrawLine( System.Drawing.Pens.RoyalBlue, 0, this.ClientRectangle.Height / 2, this.ClientRectangle.Width, this.ClientRectangle.Height/2);//x
                // The axes sit at half the client width and height, not at the dot; they line up
                // with zero only when origin and bound mirror each other.
                g.DrawLine( System.Drawing.Pens.RoyalBlue, this.ClientRectangle.Width/2, 0, this.ClientRectangle.Width/2, this.ClientRectangle.Height); //y
            }
            //Text
            StringFormat sf = new StringFormat(StringFormat.GenericDefault);
            sf.Alignment		= StringAlignment.Center;
            sf.LineAlignment	= StringAlignment.Center;
            // The formatted X and Y are centered in an 18-pixel gray band along the bottom.
            g.DrawString(
                String.Format(StringDecoder.Decode("ᓁᒣᓤᒙᒣᒌᒙᒗᒙᒙᓦᒕᒉᓂᒣᓤᒚᒣᒌᒙᒗᒙᒙᓦ"), currentValue.X, currentValue.Y),
                this.Font, System.Drawing.Brushes.Gray, new RectangleF( 5, this.ClientRectangle.Height -18, this.ClientRectangle.Width, 18 ), sf );
        }//end

        /// <summary>
        /// Scales margin-adjusted pixels across the origin-to-bound span, rounds to one decimal,
        /// adds the origin, then negates Y. In a 100-pixel control with origins -50 and bounds 50,
        /// mouse (14, 14) gives pixels (9, 9), so X = 9 / 90 * 100 - 50 = -40 and Y = -(10 - 50) =
        /// 40, and OnPaint puts the dot center near (13.2, 13.2).
        /// </summary>
        private void SetValueFromPixels(int x, int y)
        {
            //calculate the new value based upon the mouse pixels
            Offset tempValue = (Offset)this.currentValue.Clone();
            tempValue.X = (float)Math.Round(((float)x / (float)(this.ClientRectangle.Width-10)*(this.xBound-this.xOrigin)), 1);
            tempValue.Y = (float)Math.Round(((float)y / (float)(this.ClientRectangle.Height-10)*(this.yBound-this.yOrigin)), 1);
			
            tempValue.X += this.xOrigin;
            tempValue.Y += this.yOrigin;
            
            // Flips the Y coordinate because Y values increase from bottom to top. 
            tempValue.Y *= -1;

            // Clamping runs after the negation, so it limits the final stored value, with 0 as the
            // lower limit on both axes.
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

            // The derived value goes through SetValue like every other edit.
            this.SetValue(tempValue);
        }//end

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown (e);

            // Only the left button edits; subtracting 5 removes the margin that the Width - 10 and
            // Height - 10 divisors leave on each side.
            if(e.Button == System.Windows.Forms.MouseButtons.Left  )
            {
                //account for the margin
                this.SetValueFromPixels(e.X  - 5,e.Y - 5);
            }//end
        }//end OnMouseDown

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove (e);

            // A move with the left button held is a drag and updates the value and the property on
            // every mouse move.
            if(e.Button == System.Windows.Forms.MouseButtons.Left  )
            {
                //account for the margin
                this.SetValueFromPixels(e.X  - 5,e.Y - 5);
            }//end
        }//end OnMouseMove
		
        /// <summary>
        /// Arrow keys nudge X or Y and Escape restores the original; Shift makes the step 0.1
        /// instead of 1.
        /// </summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            Offset tempValue = (Offset)this.currentValue.Clone();
            bool increment01 = ( (keyData & Keys.Shift ) == Keys.Shift );
            // XOR strips Shift so Shift+Right matches Keys.Right; with Control or Alt held, no
            // case matches.
            Keys key = increment01 ? keyData ^ Keys.Shift : keyData;
            // A whole step rounds to an integer, so X -3.7 with Right becomes -2.7, rounded to -3;
            // a Shift step keeps one decimal.
            int decimals = increment01 ? 1 : 0;
            float increment = increment01 ? 0.1f : 1.0f;

            switch( key )
            {
                case Keys.Escape: 
                    // SetValue clones the original, so current and initial values never share an
                    // object.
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
                    // Up decreases Y and Down increases it.
                    tempValue.Y = (float)Math.Round( tempValue.Y - increment, decimals );
                    this.SetValue(tempValue);
                    break;
                case Keys.Down:
                    tempValue.Y = (float)Math.Round( tempValue.Y + increment, decimals );
                    this.SetValue(tempValue);
                    break;
            }//end
            // Repaints after any key, handled or not.
            this.Invalidate();
            // Base processing runs for every key and its result is returned.
            return base.ProcessDialogKey (keyData);
        }//end ProcessDialogKey
        #endregion	//Methods
        #endregion  //Methods
    }//end class
}//end namespace
