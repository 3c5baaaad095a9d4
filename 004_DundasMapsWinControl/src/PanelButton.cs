/*
 * Draws a small map panel button and forwards its clicks and tooltip requests. Draw builds the
 * outline with CreateButtonPath, fills it, and registers it as a hot region for hit testing. It
 * then draws a symbol from CreateSymbolPath on top: a plus, a minus, or an arrow built by
 * AddArrowPath. All three path builders read the same Bounds, Style and ButtonType, converting
 * Bounds to absolute coordinates through the MapGraphics each time, so these must be set before
 * drawing. The click handler is fixed at construction and only invoked through RaiseClick.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dundas.Maps.WinControl
{
	internal class PanelButton : MapObject, IToolTipProvider
	{
		public PanelButtonStyle Style
		{
			get
			{
				return this.style;
			}
			set
			{
				this.style = value;
			}
		}

		public PanelButtonType ButtonType
		{
			get
			{
				return this.buttonType;
			}
			set
			{
				this.buttonType = value;
			}
		}

		public RectangleF Bounds
		{
			get
			{
				return this.bounds;
			}
			set
			{
				this.bounds = value;
			}
		}

		/// <summary>
		/// Writes straight into the bounds field rather than through Bounds, so the change lands on
		/// the stored struct instead of on a returned copy.
		/// </summary>
		public PointF BoundsLocation
		{
			get
			{
				return this.bounds.Location;
			}
			set
			{
				this.bounds.Location = value;
			}
		}

		public SizeF BoundsSize
		{
			get
			{
				return this.bounds.Size;
			}
			set
			{
				this.bounds.Size = value;
			}
		}

		public Color ShadowColor
		{
			get
			{
				return this.shadowColor;
			}
			set
			{
				this.shadowColor = value;
			}
		}

		public Color BorderColor
		{
			get
			{
				return this.borderColor;
			}
			set
			{
				this.borderColor = value;
			}
		}

		public Color TextColor
		{
			get
			{
				return this.textColor;
			}
			set
			{
				this.textColor = value;
			}
		}

		public Color BackColor
		{
			get
			{
				return this.backColor;
			}
			set
			{
				this.backColor = value;
			}
		}

		public double MaxWidth
		{
			get
			{
				return this.maxWidth;
			}
			set
			{
				this.maxWidth = value;
			}
		}

		public double MaxHeight
		{
			get
			{
				return this.maxHeight;
			}
			set
			{
				this.maxHeight = value;
			}
		}

		public PanelButton(object parent) : this(parent, PanelButtonType.Unknown, PanelButtonStyle.Rectangle, null)
		{
		}

		public PanelButton(object parent, PanelButtonType type, EventHandler clickHandler) : this(parent, type, PanelButtonStyle.Rectangle, clickHandler)
		{
		}

		/// <summary>
		/// The other two constructors chain here, defaulting to Unknown type, Rectangle style and
		/// no click handler, which makes RaiseClick a no-op.
		/// </summary>
		public PanelButton(object parent, PanelButtonType buttonType, PanelButtonStyle buttonStyle, EventHandler clickHandler) : base(parent)
		{
			this.Parent = parent;
			this.ButtonType = buttonType;
			this.Style = buttonStyle;
			this.clickHandler = clickHandler;
		}

		/// <summary>
		/// Both paths are disposed when their using blocks end, so they are rebuilt from Bounds on
		/// every call. The outline is filled with BorderColor and ShadowColor, and the symbol with
		/// BackColor and TextColor.
		/// </summary>
		public void Draw(MapGraphics graph)
		{
			using (GraphicsPath graphicsPath = this.CreateButtonPath(graph))
			{
				graph.FillPath(graphicsPath, this.BorderColor, MapHatchStyle.None, string.Empty, MapImageWrapMode.Unscaled, Color.Black, MapImageAlign.Center, GradientType.None, Color.White, this.ShadowColor, 1, MapDashStyle.Solid, PenAlignment.Center);
				// Without a Common the button is still drawn but never registered as a hot region.
				if (this.Common != null)
				{
					this.Common.State.HitTestRegistry.AddHotRegion(this, new GraphicsPath[]
					{
						graphicsPath
					});
				}
			}
			using (GraphicsPath graphicsPath2 = this.CreateSymbolPath(graph))
			{
				graph.FillPath(graphicsPath2, this.BackColor, MapHatchStyle.None, string.Empty, MapImageWrapMode.Unscaled, Color.Black, MapImageAlign.Center, GradientType.None, Color.White, this.TextColor, 1, MapDashStyle.Solid, PenAlignment.Center);
			}
		}

		/// <summary>
		/// Returns an empty path, never null, when the style has no matching case or a size guard
		/// fails. For Triangle, the button type sets which way the triangle points.
		/// </summary>
		private GraphicsPath CreateButtonPath(MapGraphics graph)
		{
			GraphicsPath graphicsPath = new GraphicsPath();
			switch (this.Style)
			{
			case PanelButtonStyle.Rectangle:
				graphicsPath.AddRectangle(graph.GetAbsoluteRectangle(this.Bounds));
				break;
			case PanelButtonStyle.Circle:
				graphicsPath.AddEllipse(graph.GetAbsoluteRectangle(this.Bounds));
				break;
			case PanelButtonStyle.RoundedRectangle:
			{
				RectangleF absoluteRectangle = graph.GetAbsoluteRectangle(this.Bounds);
				// The rounded outline is skipped below one unit in either dimension, leaving an
				// empty path.
				if (absoluteRectangle.Width < 1f || absoluteRectangle.Height < 1f)
				{
					return graphicsPath;
				}
				// The corner value is one eighth of the absolute width, repeated for all eight
				// entries; a 40-wide button gives 5 for each.
				float num = absoluteRectangle.Width / 8f;
				float[] dashOffsets = new float[]
				{
					num,
					num,
					num,
					num,
					num,
					num,
					num,
					num
				};
				graphicsPath.AddPath(graph.CreateRoundedRectanglePath(absoluteRectangle, dashOffsets), false);
				break;
			}
			case PanelButtonStyle.Triangle:
			{
				PanelButtonType buttonType = this.ButtonType;
				// Each triangle spans the full bounds, with its apex at the middle of the side it
				// points to: NavigationButton up, south down, east right, west left. Any other
				// type leaves the triangle path empty.
				switch (buttonType)
				{
				case PanelButtonType.NavigationButton:
				{
					PointF[] points = new PointF[]
					{
						graph.GetAbsolutePoint(new PointF(this.Bounds.Left, this.Bounds.Bottom)),
						graph.GetAbsolutePoint(new PointF((this.Bounds.Left + this.Bounds.Right) / 2f, this.Bounds.Top)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Right, this.Bounds.Bottom))
					};
					graphicsPath.AddLines(points);
					graphicsPath.CloseAllFigures();
					break;
				}
				case PanelButtonType.NaviagateSouth:
				{
					PointF[] points2 = new PointF[]
					{
						graph.GetAbsolutePoint(new PointF(this.Bounds.Left, this.Bounds.Top)),
						graph.GetAbsolutePoint(new PointF((this.Bounds.Left + this.Bounds.Right) / 2f, this.Bounds.Bottom)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Right, this.Bounds.Top))
					};
					graphicsPath.AddLines(points2);
					graphicsPath.CloseAllFigures();
					break;
				}
				case PanelButtonType.NaviagateEast:
				{
					PointF[] points3 = new PointF[]
					{
						graph.GetAbsolutePoint(new PointF(this.Bounds.Left, this.Bounds.Top)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Right, (this.Bounds.Top + this.Bounds.Bottom) / 2f)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Left, this.Bounds.Bottom))
					};
					graphicsPath.AddLines(points3);
					graphicsPath.CloseAllFigures();
					break;
				}
				case PanelButtonType.NaviagateWest:
				{
					PointF[] points4 = new PointF[]
					{
						graph.GetAbsolutePoint(new PointF(this.Bounds.Right, this.Bounds.Top)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Left, (this.Bounds.Top + this.Bounds.Bottom) / 2f)),
						graph.GetAbsolutePoint(new PointF(this.Bounds.Right, this.Bounds.Bottom))
					};
					graphicsPath.AddLines(points4);
					graphicsPath.CloseAllFigures();
					break;
				}
				}
				break;
			}
			}
			return graphicsPath;
		}

		/// <summary>
		/// Works on the absolute bounds shrunk by 4 on every side, so the symbol sits inside the
		/// outline. A 40x40 button gives a 32x32 area.
		/// </summary>
		private GraphicsPath CreateSymbolPath(MapGraphics graph)
		{
			GraphicsPath graphicsPath = new GraphicsPath();
			RectangleF rect = RectangleF.Inflate(graph.GetAbsoluteRectangle(this.Bounds), -4f, -4f);
			// Buttons narrower or shorter than about 9 units get no symbol at all.
			if (rect.Width < 1f || rect.Height < 1f)
			{
				return graphicsPath;
			}
			// Half the thickness of the plus and minus bars: with a 32-wide area this is 4, so the
			// bars are 8 thick.
			float num = rect.Width / 8f;
			// These are the midpoints of the top, bottom, left and right edges and the centre of
			// the shrunk area, used as anchors for the symbol outlines.
			PointF pt = new PointF((rect.Left + rect.Right) / 2f, rect.Top);
			PointF pt2 = new PointF((rect.Left + rect.Right) / 2f, rect.Bottom);
			PointF pt3 = new PointF(rect.Left, (rect.Top + rect.Bottom) / 2f);
			PointF pt4 = new PointF(rect.Right, (rect.Top + rect.Bottom) / 2f);
			PointF pt5 = new PointF((rect.Left + rect.Right) / 2f, (rect.Top + rect.Bottom) / 2f);
			if (this.ButtonType == PanelButtonType.ZoomButton)
			{
				// Twelve points trace a plus sign clockwise from the left arm. Each arm runs to
				// the edge of the shrunk area.
				graphicsPath.AddLines(new PointF[]
				{
					new PointF(pt3.X, pt3.Y - num),
					new PointF(pt5.X - num, pt5.Y - num),
					new PointF(pt.X - num, pt.Y),
					new PointF(pt.X + num, pt.Y),
					new PointF(pt5.X + num, pt5.Y - num),
					new PointF(pt4.X, pt4.Y - num),
					new PointF(pt4.X, pt4.Y + num),
					new PointF(pt5.X + num, pt5.Y + num),
					new PointF(pt2.X + num, pt2.Y),
					new PointF(pt2.X - num, pt2.Y),
					new PointF(pt5.X - num, pt5.Y + num),
					new PointF(pt3.X, pt3.Y + num)
				});
				graphicsPath.CloseAllFigures();
			}
			else if (this.ButtonType == PanelButtonType.ZoomOut)
			{
				// A single bar across the full shrunk width, centred vertically, forms a minus
				// sign.
				graphicsPath.AddLines(new PointF[]
				{
					new PointF(pt3.X, pt3.Y - num),
					new PointF(pt4.X, pt3.Y - num),
					new PointF(pt4.X, pt3.Y + num),
					new PointF(pt3.X, pt3.Y + num)
				});
				graphicsPath.CloseAllFigures();
			}
			else if ((this.ButtonType & PanelButtonType.NavigationButton) != 0)
			{
				this.AddArrowPath(graph, graphicsPath);
			}
			return graphicsPath;
		}

		private void AddArrowPath(MapGraphics graph, GraphicsPath path)
		{
			// An arrow is drawn only for a type other than NaviagateCenter, and only if the type
			// is Unknown or the style is RoundedRectangle.
			if (this.ButtonType == PanelButtonType.NaviagateCenter || (this.ButtonType != PanelButtonType.Unknown && this.Style != PanelButtonStyle.RoundedRectangle))
			{
				return;
			}
			// This is the same shrunk area CreateSymbolPath has already checked for a minimum
			// size.
			RectangleF rectangleF = RectangleF.Inflate(graph.GetAbsoluteRectangle(this.Bounds), -4f, -4f);
			float x = rectangleF.Left;
			float right = rectangleF.Right;
			float num = rectangleF.X + rectangleF.Width / 2f;
			// The shaft runs from 30% to 70% of the width, and the head takes the top 70% of the
			// height. In a 32-wide area the shaft spans x+9.6 to x+22.4.
			float num2 = rectangleF.X + rectangleF.Width * 0.3f;
			float num3 = rectangleF.X + rectangleF.Width * 0.7f;
			float y = rectangleF.Top;
			float bottom = rectangleF.Bottom;
			float y2 = rectangleF.Y + rectangleF.Height * 0.7f;
			float num4 = rectangleF.Y + rectangleF.Height / 2f;
			// The arrow is first built pointing up, and the rotation below turns it to face its
			// direction.
			path.StartFigure();
			path.AddLines(new PointF[]
			{
				new PointF(num, y),
				new PointF(right, y2),
				new PointF(num3, y2),
				new PointF(num3, bottom),
				new PointF(num2, bottom),
				new PointF(num2, y2),
				new PointF(x, y2)
			});
			path.CloseAllFigures();
			// Rotation is about the centre of the shrunk area and applies to the whole path, which
			// holds only the arrow. In GDI+ positive angles turn clockwise, so 90 points east.
			// Types without a case keep the identity matrix and point up.
			using (Matrix matrix = new Matrix())
			{
				switch (this.ButtonType)
				{
				case PanelButtonType.NaviagateSouth:
					matrix.RotateAt(180f, new PointF(num, num4));
					break;
				case PanelButtonType.NaviagateEast:
					matrix.RotateAt(90f, new PointF(num, num4));
					break;
				case PanelButtonType.NaviagateWest:
					matrix.RotateAt(270f, new PointF(num, num4));
					break;
				}
				path.Transform(matrix);
			}
		}

		/// <summary>
		/// Sends this button as the sender and EventArgs.Empty; does nothing when no handler was
		/// supplied.
		/// </summary>
		internal void RaiseClick()
		{
			if (this.clickHandler != null)
			{
				this.clickHandler(this, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Returns the parent's tooltip when the parent provides one, otherwise an empty string.
		/// </summary>
		public string GetToolTip()
		{
			IToolTipProvider provider = this.Parent as IToolTipProvider;
			if (provider != null)
			{
				return provider.GetToolTip();
			}
			return string.Empty;
		}

		private EventHandler clickHandler;

		private PanelButtonStyle style;

		private PanelButtonType buttonType;

		private RectangleF bounds = RectangleF.Empty;

		private Color shadowColor = Color.DarkGray;

		private Color borderColor = Color.Gray;

		private Color textColor = Color.Black;

		private Color backColor = Color.White;

		private double maxWidth = 1000.0;

		private double maxHeight = 500.0;
	}
}
