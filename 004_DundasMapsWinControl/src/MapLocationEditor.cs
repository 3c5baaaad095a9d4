/*
 * A small drag surface, 100 by 100 pixels at setup, for editing a MapLocation's X and Y: the value
 * is drawn as a dot scaled between 0 and the given bounds, and a left-button press or drag, or an
 * arrow key, produces a new value. Every edit goes through SetValue, which stores a clone,
 * repaints, writes the clone back through the designer's property descriptor when the context is
 * complete, and then raises the change event. Escape restores the value given to the constructor.
 * MapSizeEditor reuses this surface and overrides SetValue.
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
	internal class MapLocationEditor : System.Windows.Forms.UserControl
	{
		#region Fields

		/// <summary>
		/// Value given to the constructor, restored by Escape; no edit here changes it in place,
		/// because each one works on a clone.
		/// </summary>
		protected MapLocation initialValue;

		/// <summary>
		/// Value shown and edited; it starts as the constructor's reference, and after the first
		/// edit it holds a clone owned by this control.
		/// </summary>
		protected MapLocation currentValue;

		/// <summary>
		/// X value that maps to the right edge of the drawing area; OnPaint divides by it and
		/// SetValueFromPixels scales by it.
		/// </summary>
		protected float xBound;

		protected float yBound;

		/// <summary>
		/// Designer context; when it, its Instance or its PropertyDescriptor is null, SetValue
		/// skips the write-back and only stores and repaints.
		/// </summary>
		protected ITypeDescriptorContext context = null;

		/// <summary>
		/// When true, OnPaint draws lines from the top and left edges to the dot center;
		/// MapSizeEditor turns it on.
		/// </summary>
		protected bool showCrosshair = false;

		/// <summary>
		/// When true, values derived from mouse pixels are limited to 0..bound; keyboard edits are
		/// not clamped.
		/// </summary>
		protected bool clampToBounds = false;


		/// <summary> 
		/// Changed event trigger
		/// </summary>
		private System.EventHandler ValueChanged;
		#endregion  //Fields

		#region Methods

        #region Constructors

		public MapLocationEditor(MapLocation editValue, float xBound, float yBound, ITypeDescriptorContext context)
		{

			SetUp();
			this.currentValue = editValue;
			this.initialValue = editValue;
			this.xBound	= xBound;	 
			this.yBound	= yBound;	 
			this.context = context;
            // Double buffering with all painting in WM_PAINT keeps the dot from flickering while
            // it is redrawn on every drag step; OnPaint fills the background itself.
            this.SetStyle( ControlStyles.DoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
		}
		#endregion  //Constructors

        #region Implementation of System.Windows.Forms.UserControl

        private void SetUp()
		{
            this.Name = StringDecoder.Decode("ᒵᓒᓗᓎᓊᓛᒾᒲᒬᓘᓗᓝᓛᓘᓕ");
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
        /// Gets the current Map Location value of the control
        /// </summary>
		public MapLocation GetValue()
		{
			return this.currentValue;
		}

        /// <summary>
        /// Sets the Map Location value for the MapControl
        /// </summary>
        /// <param name="value"></param>
        public virtual void SetValue(MapLocation value)
        {
            // Cloning keeps the stored value separate from the caller's object, so neither side's
            // later changes reach the other, and Escape finds initialValue intact.
            this.currentValue = (MapLocation)value.Clone();
			this.Invalidate();
			// Writing to the edited instance here makes its property follow each step of a drag,
			// not just the final value.
			if( context != null && context.Instance != null && context.PropertyDescriptor != null )
			{
				context.PropertyDescriptor.SetValue(context.Instance, this.currentValue);
			}//endif
			// The event fires last, so handlers see both the stored value and the already written
			// property.
			if( this.ValueChanged != null )
			{
				this.ValueChanged(this, new System.EventArgs());
			}//endif
        }

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint (e);

			Graphics g = e.Graphics;

            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

            //Clear the Map
			g.FillRectangle( System.Drawing.Brushes.White, this.ClientRectangle );

			//The Map Dot
			RectangleF dotRect = this.ClientRectangle;
			dotRect.Width = 8;
			dotRect.Height = 8;
			// Scales 0..xBound onto 0..Width-8 so the 8-pixel dot stays inside: with Width 100,
			// xBound 100 and X 50, the dot's left edge is 92 * 0.5 = 46 and its center 50.
			dotRect.X = ( this.ClientRectangle.Width - 8 ) * ( this.currentValue.X / this.xBound );
            dotRect.Y = ( this.ClientRectangle.Height - 8 ) * ( this.currentValue.Y / this.yBound );
			
			GraphicsPath path = new GraphicsPath();
			path.AddEllipse( dotRect );
			PathGradientBrush pthGrBrush = new PathGradientBrush(path);
			Blend blend = new Blend();
			// For a path gradient, position 0 is the rim and 1 the center, and each factor is the
			// share of CenterColor, so the dot shows a SkyBlue ring halfway in with a mostly
			// RoyalBlue rim and center.
			blend.Factors	= new float[] { 0.1f, 1.0f, 0.1f  };
			blend.Positions	= new float[] { 0.0f, 0.5f, 1.0f  };
			pthGrBrush.Blend = blend;
			pthGrBrush.CenterColor =  System.Drawing.Color.SkyBlue;
			pthGrBrush.CenterPoint = new PointF( dotRect.X + ( dotRect.Width/2 ), dotRect.Y + ( dotRect.Height/2 ) );
			pthGrBrush.SurroundColors = new System.Drawing.Color[] {System.Drawing.Color.RoyalBlue };
			g.FillPath( pthGrBrush, path );
			g.DrawEllipse( System.Drawing.Pens.RoyalBlue, dotRect );

			//The Axes
			PointF center = new PointF( dotRect.X + ( dotRect.Width/2 ), dotRect.Y + ( dotRect.Height/2 ) );
			if( this.showCrosshair )
			{
				g.DrawLine( System.Drawing.Pens.RoyalBlue, center.X, 0, center.X, center.Y );
				g.DrawLine( System.Drawing.Pens.RoyalBlue, 0, center.Y, center.X, center.Y );
			}
			//Clean up
			pthGrBrush.Dispose();
			// Brush and path hold GDI+ resources and are released on every paint.
			path.Dispose();

			//Text
			StringFormat sf = new StringFormat(StringFormat.GenericDefault);
			sf.Alignment		= StringAlignment.Center;
			sf.LineAlignment	= StringAlignment.Center;
            // The formatted X and Y are centered in an 18-pixel band along the bottom edge, in
            // gray.
            g.DrawString(
                String.Format(StringDecoder.Decode("ᓁᒣᓤᒙᒣᒌᒙᒗᒙᒙᓦᒕᒉᓂᒣᓤᒚᒣᒌᒙᒗᒙᒙᓦ"), currentValue.X, currentValue.Y),
              this.Font, System.Drawing.Brushes.Gray, new RectangleF( 5, this.ClientRectangle.Height -18, this.ClientRectangle.Width, 18 ), sf );
		}//end

		/// <summary>
		/// Maps a margin-adjusted pixel to a value as x / (Width - 10) * xBound, rounded to one
		/// decimal: with Width 100 and xBound 100, mouse X 55 gives 50 / 90 * 100 = 55.56, stored
		/// as 55.6. Mouse X 5 gives 0 and 95 gives the bound; positions in the margin or beyond
		/// give values outside 0..bound.
		/// </summary>
		private void SetValueFromPixels(int x, int y)
		{
			//calculate the new value based upon the mouse pixels
			MapLocation tempValue = (MapLocation)this.currentValue.Clone();
			tempValue.X = (float)Math.Round(((float)x / (float)(this.ClientRectangle.Width-10)*(this.xBound)), 1);
			tempValue.Y = (float)Math.Round(((float)y / (float)(this.ClientRectangle.Height-10)*(this.yBound)), 1);
			
			// Example: xBound 100, mouse X 110 gives 105 / 90 * 100 = 116.7, which becomes 100
			// here; mouse X 2 gives -3.3, which becomes 0.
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

			this.SetValue(tempValue);
		}//end

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);

			// Only the left button edits; subtracting 5 removes the margin that the Width - 10
			// divisor leaves on both sides.
			if(e.Button == System.Windows.Forms.MouseButtons.Left  )
			{
				//account for the margin
				this.SetValueFromPixels(e.X  - 5,e.Y - 5);
			}//end
		}//end OnMouseDown

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);

			// A move with the left button held is a drag, so the value and the edited property
			// update on every mouse move.
			if(e.Button == System.Windows.Forms.MouseButtons.Left  )
			{
				//account for the margin
				this.SetValueFromPixels(e.X  - 5,e.Y - 5);
			}//end
		}//end OnMouseMove
		
		/// <summary>
		/// Arrow keys nudge the value and Escape restores the original; Shift switches to steps of
		/// 0.1.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			MapLocation tempValue = (MapLocation)this.currentValue.Clone();
			bool increment01 = ( (keyData & Keys.Shift ) == Keys.Shift );
			// XOR strips the Shift bit so Shift+Left matches Keys.Left; Control or Alt stay set,
			// so those combinations match no case.
			Keys key = increment01 ? keyData ^ Keys.Shift : keyData;
			// Without Shift the result is rounded to a whole number, so X 12.34 with Left becomes
			// 11; with Shift, 12.34 becomes 12.24, rounded to 12.2.
			int decimals = increment01 ? 1 : 0;
			float increment = increment01 ? 0.1f : 1.0f;

			switch( key )
			{
				// The original reference is handed to SetValue, which clones it, so current and
				// initial values never share an object.
				case Keys.Escape: 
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
			// Repaints after any key, handled or not.
			this.Invalidate();
			// Base processing runs for every key, including handled arrows, and its result is
			// returned.
			return base.ProcessDialogKey (keyData);
		}//end ProcessDialogKey
		#endregion	//Methods
		#endregion  //Methods
	}//end class
}//end namespace
