/*
 * Draws a rounded, shadowed frame around a map and tells layout code how much room that frame
 * takes. ShadowBorder holds all of the drawing and layout logic, and it is steered by protected
 * fields: size, shadow strength, highlight, clip and outer-shadow flags, corner radii, paddings
 * and corner buttons. Subclasses only change those fields in constructors, override Name, or
 * return a title area. GlowBorder calls the base drawing twice, first for an outer frame and then,
 * when room remains, for an inner panel. It switches between the two passes by reassigning the
 * shared fields, so what ShadowBorder.DrawBorder sees depends on which pass is running.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;

namespace Dundas.Maps.WinControl
{
	internal class ShadowBorder : BorderRendererBase
	{
		/// <summary>
		/// Size from which the layout margins and the corner rounding amount in DrawBorder are
		/// derived.
		/// </summary>
		protected float BaseSize				= 15f;
		/// <summary>
		/// Last argument to DrawSoftShadow for the main and outer shadows; the two sheen passes
		/// pass a fixed 1 instead.
		/// </summary>
		protected float ShadowStrength				= 0.9f;
		/// <summary>
		/// Swaps the colors of the two sheen passes: when true, the right and bottom band gets
		/// white and the top and left band gets shadowColor1; when false, the reverse.
		/// </summary>
		protected bool HighlightWhite					= true;
		/// <summary>
		/// When true, DrawBorder paints a sheen band just inside the panel's right and bottom
		/// edges.
		/// </summary>
		protected bool ClipInnerShadow					= true;
		/// <summary>
		/// When true, an extra translucent black soft shadow is drawn, offset up and left, before
		/// the main shadow.
		/// </summary>
		protected bool UseOuterShadow					= false;
		/// <summary>
		/// Eight values handed to CreateRoundedRectanglePath and DrawSoftShadow for every rounded
		/// shape; subclasses replace the whole array rather than editing its entries.
		/// </summary>
		protected float[] CornerRadii				= new float[] {15f, 15f, 15f, 15f, 15f, 15f, 15f, 15f};
		/// <summary>
		/// Added to the leading layout margin in AdjustAreasPosition; GlowBorder also uses it to
		/// inset its inner panel.
		/// </summary>
		protected SizeF InnerPadding				= SizeF.Empty;
		protected SizeF OuterPadding				= SizeF.Empty;
		/// <summary>
		/// When true, four small button glyphs are drawn inside the corners of the filled panel.
		/// </summary>
		protected bool DrawCornerButtons					= false;

		public ShadowBorder()
		{
		}
		
		/// <summary>
		/// Returns border type name.
		/// </summary>
		public virtual string Name
		{
			get
			{
				return StringDecoder.a("ᒼᓞᓗᓔᓎᓗ");
			}
		}

		/// <summary>
		/// Returns area of the border where titling string will be positioned.
		/// If no such area is available, function returns Rectangle.Empty.
		/// </summary>
		/// <returns><see cref="RectangleF"/></returns>
		public virtual RectangleF GetTitlePositionInBorder()
		{
			return RectangleF.Empty;
		}

		/// <summary>
		/// Adjusts rectangle of Auto Size area in such a way that some areas
		/// of the map were left for special graphical elements.
		/// </summary>
		/// <param name="graph"><see cref="MapGraphics"/></param>
		/// <param name="areasRect"><see cref="RectangleF"/></param>
		public virtual void AdjustAreasPosition(MapGraphics graph, ref RectangleF areasRect)
		{
			// Builds the leading (indent) and trailing margins from the paddings plus fractions of
			// BaseSize, with a slightly larger top margin; with BaseSize 15 and empty paddings,
			// indent is 10.5 x 12.75 and trailer is 10.5 x 10.5 before conversion.
			SizeF indent = new SizeF(this.InnerPadding);
			SizeF trailer = new SizeF(this.OuterPadding);
			indent.Width += BaseSize * 0.7F;
			indent.Height += BaseSize * 0.85F;
			trailer.Width += BaseSize * 0.7F;
			trailer.Height += BaseSize * 0.7F;			

			// Converts the margins into the space of areasRect, where this code treats 0 to 100 as
			// the whole map.
			indent = graph.GetRelativeSize(indent);
			trailer = graph.GetRelativeSize(trailer);

			// A relative margin above 30 is dropped to zero, so a small map does not lose most of
			// its area to the frame.
			if( indent.Width > 30f )
			{
				indent.Width = 0F;
			}
			if( indent.Height > 30f )
			{
				indent.Height = 0F;
			}
			if( trailer.Width > 30f )
			{
				trailer.Width = 0F;
			}
			if( trailer.Height > 30f )
			{
				trailer.Height = 0F;
			}
		
			areasRect.X += indent.Width;
			// Math.Min keeps the width from going negative when the margins exceed it, while X
			// still moves by the full indent.
			areasRect.Width -= Math.Min(areasRect.Width, indent.Width + trailer.Width);
			areasRect.Y += indent.Height;
			areasRect.Height -= Math.Min(areasRect.Height, indent.Height + trailer.Height);		

			if( areasRect.Right > 100f )
			{
				if( areasRect.Width > 100f - areasRect.Right )
				{
					areasRect.Width -= (100f - areasRect.Right);
				}
				else
				{
					areasRect.X -= (100f - areasRect.Right);
				}
			}
			if( areasRect.Bottom > 100f )
			{
				if( areasRect.Height > 100f - areasRect.Bottom )
				{
					areasRect.Height -= (100f - areasRect.Bottom);
				}
				else
				{
					areasRect.Y -= (100f - areasRect.Bottom);
				}
			}
		}

		/// <summary>
		/// Draws the border of the rectangle using specified graphics object.
		/// </summary>
		/// <param name="graph"><see cref="MapGraphics"/></param>
		/// <param name="borderSkin"><see cref="Frame"/></param>
		/// <param name="rect"><see cref="RectangleF"/></param>
		/// <param name="backColor"><see cref="Color"/></param>
		/// <param name="backHatchStyle"><see cref="MapHatchStyle"/></param>
		/// <param name="backImage"><see cref="string"/></param>
		/// <param name="backImageMode"><see cref="MapImageWrapMode"/></param>
		/// <param name="backImageTranspColor"><see cref="Color"/></param>
		/// <param name="backImageAlign"><see cref="MapImageAlign"/></param>
		/// <param name="backGradientType"><see cref="GradientType"/></param>
		/// <param name="backSecondaryColor"><see cref="Color"/></param>
		/// <param name="borderColor"><see cref="Color"/></param>
		/// <param name="borderWidth">int</param>
		/// <param name="borderStyle"><see cref="MapDashStyle"/></param>
		public virtual void DrawBorder(MapGraphics graph, Frame borderSkin, RectangleF rect, Color backColor, MapHatchStyle backHatchStyle, string backImage, MapImageWrapMode backImageMode, Color backImageTranspColor, MapImageAlign backImageAlign, GradientType backGradientType, Color backSecondaryColor, Color borderColor, int borderWidth, MapDashStyle borderStyle)
		{
			// The drawing below works in absolute coordinates; rect itself is used only for the
			// background fill and the rounding clamp.
			RectangleF shadowRect = graph.GetAbsoluteRectangle(rect);
			RectangleF realRect = shadowRect;
			// Scales with page brightness, from 0.3 for a black page to 0.7 for a white one (765 =
			// 3 x 255). Example: a page of (200,200,200) gives about 0.614, turning a back color
			// of (100,150,200) into about (61,92,122).
			float cutter = 0.3F + 0.4F * (borderSkin.PageColor.R + borderSkin.PageColor.G + borderSkin.PageColor.B) / 765F;
			Color shadowColor1 = Color.FromArgb((int)(backColor.R * cutter), (int)(backColor.G * cutter), (int)(backColor.B * cutter));
			// shadowColor2 darkens the page color by a factor raised by 0.2, so it lies between
			// 0.5 and 0.9.
			cutter += 0.2F;
			Color shadowColor2 = Color.FromArgb((int)(borderSkin.PageColor.R * cutter), (int)(borderSkin.PageColor.G * cutter), (int)(borderSkin.PageColor.B * cutter));
			// FromArgb with three components is opaque, so for a transparent page a fixed
			// translucent black is used instead.
			if( borderSkin.PageColor == Color.Transparent )
			{
				shadowColor2 = Color.FromArgb(60, 0, 0, 0);
			}
			// Rounding is BaseSize, at least 2, at most half of rect's width and height, then
			// rounded up; BaseSize 15 with rect 20 wide gives 10.
			float roundAmount = this.BaseSize;
			roundAmount = Math.Max(roundAmount, 2);
			roundAmount = Math.Min(roundAmount, rect.Width / 2);
			roundAmount = Math.Min(roundAmount, rect.Height / 2);
			roundAmount = (float)Math.Ceiling(roundAmount);

			//draw background
			graph.FillRectangle(new SolidBrush(borderSkin.PageColor), rect);
		
			//shadow bottom
			if( UseOuterShadow )
			{
				realRect = shadowRect;
				// Outer shadow is shifted up and left by 0.3 of the rounding and drawn first, so
				// later passes paint over it.
				realRect.X -= roundAmount * 0.3F;
				realRect.Y -= roundAmount * 0.3F;
				realRect.Width -= roundAmount * 0.3F;
				realRect.Height -= roundAmount * 0.3F;
				graph.DrawSoftShadow(realRect, this.CornerRadii, roundAmount, Color.FromArgb(128, Color.Black), borderSkin.PageColor, this.ShadowStrength);
			}

			//shadow
			realRect = shadowRect;
			// Main shadow is shifted down and right by 0.3 of the rounding and shrunk by the same
			// amount, keeping its right and bottom edges on shadowRect, and fades into the page
			// color.
			realRect.X += roundAmount * 0.3F;
			realRect.Y += roundAmount * 0.3F;
			realRect.Width -= roundAmount * 0.3F;
			realRect.Height -= roundAmount * 0.3F;
			graph.DrawSoftShadow(realRect, this.CornerRadii, roundAmount, shadowColor2, borderSkin.PageColor, this.ShadowStrength);

			//rectangle border
			realRect = shadowRect;
			// The panel keeps shadowRect's top-left corner and shrinks by 0.3 of the rounding,
			// uncovering the strip where the main shadow shows.
			realRect.Width -= roundAmount * 0.3F;
			realRect.Height -= roundAmount * 0.3F;
			GraphicsPath path = graph.CreateRoundedRectanglePath(realRect, this.CornerRadii);
			graph.FillPath(path, backColor, backHatchStyle, backImage, backImageMode,
				backImageTranspColor, backImageAlign, backGradientType,
				backSecondaryColor, borderColor, borderWidth, borderStyle,
				PenAlignment.Inset);
			if( path != null )
			{
				path.Dispose();
			}

			//draw corner buttons
			if( this.DrawCornerButtons )
			{
				RectangleF titleRect = RectangleF.Empty;
				// Buttons are squares 0.55 x rounding in size, inset 0.4 x rounding from each
				// panel corner, drawn top-left, top-right, bottom-right, bottom-left; each step
				// changes only the coordinate that moves. With rounding 15: size 8.25, inset 6.
				float indent = roundAmount * 0.4F;
				titleRect.X = realRect.X + indent;
				titleRect.Y = realRect.Y + indent;
				titleRect.Width = roundAmount * 0.55F;
				titleRect.Height = titleRect.Width;
				this.DrawCornerButton(graph, titleRect);
				titleRect.X = realRect.Right - indent - titleRect.Width;
				this.DrawCornerButton(graph, titleRect);
				titleRect.X = realRect.Right - indent - titleRect.Width;
				titleRect.Y = realRect.Bottom - indent - titleRect.Height;
				this.DrawCornerButton(graph, titleRect);
				titleRect.X = realRect.X + indent;
				titleRect.Y = realRect.Bottom - indent - titleRect.Height;
				this.DrawCornerButton(graph, titleRect);
			}

			//draw shadow sheen
			if( ClipInnerShadow )
			{
				realRect = shadowRect;
				realRect.Width -= roundAmount * 0.3F;
				realRect.Height -= roundAmount * 0.3F;
				// Complement keeps the part of the panel path outside this larger shape, which
				// stops 0.5 x rounding short of the panel's right and bottom, so the clip is a
				// band along the panel's inner right and bottom edges.
				Region clip = new Region(graph.CreateRoundedRectanglePath(new RectangleF(realRect.X - roundAmount, realRect.Y - roundAmount, realRect.Width + 0.5F * roundAmount, realRect.Height + 0.5F * roundAmount), CornerRadii));
				try
				{
					clip.Complement(graph.CreateRoundedRectanglePath(realRect, CornerRadii));
					// The previous clip is kept and put back after drawing, so later output is not
					// confined to the band.
					Region previousClip = graph.Clip;
					graph.Clip = clip;

					realRect.X -= 0.5F* roundAmount;
					realRect.Width += 0.5F * roundAmount;
					realRect.Y -= 0.5F* roundAmount;
					realRect.Height += 0.5F * roundAmount;
		
					// The soft shadow fades from transparent to the 175-alpha sheen color; only
					// the part inside the band shows.
					graph.DrawSoftShadow(realRect, CornerRadii, roundAmount, Color.Transparent, Color.FromArgb(175, HighlightWhite ? Color.White : shadowColor1), 1F );
					
					graph.Clip = previousClip;
				}
				finally
				{
					if( clip != null )
					{
						clip.Dispose();
					}
				}
			}			

			//draw sheen
			realRect = shadowRect;
			realRect.Width -= roundAmount  * 0.3F;
			realRect.Height -= roundAmount  * 0.3F;
			// The offset shape starts 0.5 x rounding inside the panel's top-left. Complement
			// leaves the bounding path minus it, and the intersection trims that to the panel,
			// giving a band along the panel's top and left edges, opposite the earlier band.
			Region sheen = new Region(graph.CreateRoundedRectanglePath(new RectangleF(realRect.X + roundAmount *0.5F, realRect.Y + roundAmount*0.5F, realRect.Width - 0.2F* roundAmount, realRect.Height - 0.2F* roundAmount), CornerRadii));
			try
			{
				RectangleF boundingPath = realRect;
				boundingPath.Width += roundAmount;
				boundingPath.Height += roundAmount;
				sheen.Complement(graph.CreateRoundedRectanglePath(boundingPath, CornerRadii));

				sheen.Intersect( graph.CreateRoundedRectanglePath(realRect, CornerRadii));

				Region previousClip = graph.Clip;
				graph.Clip = sheen;
		
				graph.DrawSoftShadow(boundingPath, CornerRadii, roundAmount, Color.Transparent, Color.FromArgb(175, HighlightWhite ? shadowColor1 : Color.White ), 1F );
				
				graph.Clip = previousClip;
			}
			finally
			{
				if( sheen != null )
				{
					sheen.Dispose();
				}
			}
			
		}

		/// <summary>
		/// Determines if the border has sufficient space to draw itself.
		/// </summary>
		/// <param name="g"><see cref="MapGraphics"/></param>
		/// <returns>bool</returns>
		public bool IsVisible(MapGraphics g)
		{
			// Runs the layout adjustment on the full 0 to 100 area, converts the result to
			// absolute coordinates, and returns true only when that area does not contain the
			// bounds of the current clip.
			RectangleF rect = new RectangleF(0F, 0F, 100F, 100F);
			this.AdjustAreasPosition(g, ref rect);
			rect = g.GetAbsoluteRectangle(rect);
			return !rect.Contains(g.Clip.GetBounds(g.Graphics));
		}
		
		/// <summary>
		/// Each button is a translucent white circle with a diagonal stroke from lower left to
		/// upper right, followed by the same shape in translucent black one unit down and right.
		/// </summary>
		private void DrawCornerButton(MapGraphics graph, RectangleF rect)
		{
			Pen pen	= new Pen(Color.FromArgb(128, 255, 255, 255), 1f) ;
			graph.DrawEllipse(pen, rect.X , rect.Y , rect.Width , rect.Height );
			graph.DrawLine(pen, rect.X  + 2f, rect.Y  + rect.Height  - 2f, rect.Right  - 2f, rect.Y  + 2f);
			pen			= new Pen(Color.FromArgb(128, Color.Black), 1f);
			graph.DrawEllipse(pen, rect.X  + 1f, rect.Y  + 1f, rect.Width , rect.Height );
			graph.DrawLine(pen, rect.X  + 3, rect.Y  + rect.Height  - 1f, rect.Right  - 1f, rect.Y  + 3f);
		}
	}

	internal class ShadowBorderPlain : ShadowBorder
	{
		public ShadowBorderPlain() : base()
		{
			// Same drawing as ShadowBorder, but the two sheen colors are swapped.
			this.HighlightWhite = false;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒻᓊᓒᓜᓎᓍ");
			}
		}
	}

	internal class GlowBorder : ShadowBorderPlain
	{
		/// <summary>
		/// Corner radii swapped in for the inner panel pass in DrawBorder.
		/// </summary>
		protected float[] AltCornerRadii;

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒚ");
			}
		}

		public override void DrawBorder(MapGraphics graph, Frame borderSkin, RectangleF rect, Color backColor, MapHatchStyle backHatchStyle, string backImage, MapImageWrapMode backImageMode, Color backImageTranspColor, MapImageAlign backImageAlign, GradientType backGradientType, Color backSecondaryColor, Color borderColor, int borderWidth, MapDashStyle borderStyle)
		{
			// The first-pass settings are assigned on every call because the second pass leaves
			// these fields changed; corner buttons are held off for this pass and restored before
			// the inner pass.
			this.ClipInnerShadow					= true;
			this.HighlightWhite					= false;
			this.ShadowStrength					= 0.9F;
			this.UseOuterShadow					= false;
			bool drawButtons = this.DrawCornerButtons;
			this.DrawCornerButtons					= false;
			// The outer frame is filled from the Frame's own back and border settings, not the
			// method's background parameters.
			base.DrawBorder(graph, borderSkin, rect, borderSkin.BackColor, borderSkin.BackHatchStyle, borderSkin.BackImage, borderSkin.BackImageMode, borderSkin.BackImageTranspColor, borderSkin.BackImageAlign, borderSkin.BackGradientType, borderSkin.BackSecondaryColor, borderSkin.BorderColor, borderSkin.BorderWidth, borderSkin.BorderStyle);
			this.DrawCornerButtons					= drawButtons;
			
			// The inner panel is inset by the paddings; the second pass runs only if positive
			// width and height remain.
			rect.X += InnerPadding.Width;
			rect.Y += InnerPadding.Height;
			rect.Width -= OuterPadding.Width + InnerPadding.Width;
			rect.Height -= OuterPadding.Height + InnerPadding.Height;
			if( rect.Width > 0 && rect.Height > 0 )
			{
				float[] savedRadii			= new float[8];
				savedRadii			= (float[])CornerRadii.Clone();
				CornerRadii			= this.AltCornerRadii;
				this.ClipInnerShadow					= false;
				this.HighlightWhite					= true;
				this.UseOuterShadow					= true;
				this.ShadowStrength					= 1.4F;
				// The page color is made transparent for the inner pass, so its background fill
				// leaves the outer frame visible and its shadow uses the fixed translucent black.
				// The page color and radii are restored afterwards.
				Color color = borderSkin.PageColor;
				borderSkin.PageColor = Color.Transparent;
				base.DrawBorder(graph, borderSkin, rect, backColor, backHatchStyle, backImage, backImageMode, backImageTranspColor, backImageAlign, backGradientType, backSecondaryColor, borderColor, borderWidth, borderStyle);
				borderSkin.PageColor = color;
				CornerRadii			= savedRadii;
			}
		}
	}

	internal class GlowBorderTitled : GlowBorder
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒚ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			// A fixed area derived from BaseSize: with 15, X, Y and width are 3.75 and height is
			// 24.
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}

	internal class GlowBorderRounded : GlowBorder
	{
		public GlowBorderRounded() : base()
		{
			// One array instance serves both passes; the first three and last entries keep 15
			// while the middle four are 1.
			float[] radii	= new float[]{15F, 15F, 15F, 1F, 1F, 1F, 1F, 15F};
			this.CornerRadii		= radii;
			this.AltCornerRadii		= radii;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒛ");
			}
		}
	}

	internal class GlowBorderRoundedTitled : GlowBorderRounded
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒛ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}

	internal class GlowBorderSoft : GlowBorder
	{
		public GlowBorderSoft() : base()
		{
			float[] radii	= new float[]{1F, 1F, 1F, 1F, 1F, 1F, 1F, 1F};
			this.CornerRadii		= radii;
			this.AltCornerRadii		= radii;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒜ");
			}
		}
	}

	internal class GlowBorderSoftTitled : GlowBorderSoft
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒜ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}

	internal class GlowBorderFlat : GlowBorder
	{
		public GlowBorderFlat() : base()
		{
			// Only the outer frame's radii change here, unlike GlowBorderSoft, which sets both
			// arrays.
			float[] radii	= new float[]{1F, 1F, 1F, 1F, 1F, 1F, 1F, 1F};
			this.CornerRadii		= radii;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒝ");
			}
		}
	}

	internal class GlowBorderFlatTitled : GlowBorderFlat
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒝ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}
	
	internal class GlowBorderShadowed : GlowBorder
	{
		public GlowBorderShadowed() : base()
		{
			// Turns on corner buttons; GlowBorder draws them only in its inner panel pass.
			this.DrawCornerButtons			= true;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒞ");
			}
		}
	}

	internal class GlowBorderShadowedTitled : GlowBorderShadowed
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒞ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}

	internal class GlowBorderThin : GlowBorder
	{
		public GlowBorderThin() : base()
		{
			float[] radii	= new float[]{1F, 1F, 1F, 1F, 1F, 1F, 1F, 1F};
			// Only the inner panel gets radii of 1; the outer frame keeps the default 15.
			this.AltCornerRadii		= radii;
		}

		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓑᓒᓗᒟ");
			}
		}
	}

	internal class GlowBorderThinTitled : GlowBorderThin
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒟ");
			}
		}

		public override RectangleF GetTitlePositionInBorder()
		{
			return new RectangleF(this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 0.25F, this.BaseSize * 1.6F  );
		}
	}

	internal class GlowBorderTitledWide : GlowBorderTitled
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒠ");
			}
		}
	}

	internal class GlowBorderTitledNarrow : GlowBorderTitled
	{
		public override string Name
		{
			get
			{
				return StringDecoder.a("ᒯᓛᓊᓖᓎᒽᓒᓝᓕᓎᒡ");
			}
		}
	}
}
