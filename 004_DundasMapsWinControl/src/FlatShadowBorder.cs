using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;

namespace Dundas.Maps.WinControl
{
	/// <summary>
	/// Lighter frame style: two soft shadows, an inset panel and a gray sheen, with fixed rounding
	/// of 15.
	/// </summary>
	internal class FlatShadowBorder : BorderRendererBase
	{
		protected float[] CornerRadii		= new float[] {15f, 15f, 15f, 15f, 15f, 15f, 15f, 15f};
		public FlatShadowBorder() : base()
		{
		}

		/// <summary>
		/// Returns border type name.
		/// </summary>
		public virtual string Name
		{
			get
			{
				return StringDecoder.a("ᒮᓖᓋᓘᓜᓜ");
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
			// A fixed margin of 7.5; 2.5 times it is taken from each size, so 1 margin goes before
			// the content and 1.5 after.
			SizeF indent	= new SizeF(7.5f, 7.5f);
			indent = graph.GetRelativeSize(indent);
			// Unlike ShadowBorder, a margin of 30 percent or more on an axis skips the whole
			// adjustment on that axis.
			if( indent.Width < 30f )
			{
				areasRect.X += indent.Width;
				areasRect.Width -= Math.Min(areasRect.Width, indent.Width  * 2.5F);
			}
			if( indent.Height < 30f )
			{
				areasRect.Y += indent.Height;
				areasRect.Height -= Math.Min(areasRect.Height, indent.Height  * 2.5F);
			}		
			if( areasRect.X + areasRect.Width > 100 )
			{
				// This shifts by 100 minus the width, not by the overflow, so the result depends
				// on the width as well as on how far the rectangle overruns.
				areasRect.X -= 100F - areasRect.Width;
			}
			if( areasRect.Y + areasRect.Height > 100 )
			{
				areasRect.Y -= 100F - areasRect.Height;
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
		/// <param name="borderStyle"><seealso cref="MapDashStyle"/></param>
		public virtual void DrawBorder(MapGraphics graph, Frame borderSkin, RectangleF rect, Color backColor, MapHatchStyle backHatchStyle, string backImage, MapImageWrapMode backImageMode, Color backImageTranspColor, MapImageAlign backImageAlign, GradientType backGradientType, Color backSecondaryColor, Color borderColor, int borderWidth, MapDashStyle borderStyle)
		{
			RectangleF shadowRect = graph.GetAbsoluteRectangle(rect);
			RectangleF realRect = shadowRect;
			// The scale runs from 0.2 to 0.6 with page brightness; the second shadow uses 0.2
			// more.
			float cutter = 0.2F + 0.4F * (borderSkin.PageColor.R + borderSkin.PageColor.G + borderSkin.PageColor.B) / 765F;
            Color shadowColor1 = Color.FromArgb((int)(borderSkin.PageColor.R * cutter), (int)(borderSkin.PageColor.G * cutter), (int)(borderSkin.PageColor.B * cutter));
			// Only the first shadow gets the faint fallback on a transparent page. The second is
			// computed after this check and stays black.
			if( borderSkin.PageColor == Color.Transparent )
			{
				shadowColor1 = Color.FromArgb(60, 0, 0, 0);
			}
			cutter += 0.2F;
			Color shadowColor2 = Color.FromArgb((int)(borderSkin.PageColor.R * cutter), (int)(borderSkin.PageColor.G * cutter), (int)(borderSkin.PageColor.B * cutter));
			float roundAmount = 15F;
			roundAmount = Math.Max(roundAmount, 2);
			roundAmount = Math.Min(roundAmount, rect.Width / 2);
			roundAmount = Math.Min(roundAmount, rect.Height / 2);
			roundAmount = (float)Math.Ceiling(roundAmount);

			//draw background
			graph.FillRectangle(new SolidBrush(borderSkin.PageColor), rect);
			
			//shadow
			realRect = shadowRect;
			realRect.Width -= roundAmount * 0.3F;
			realRect.Height -= roundAmount * 0.3F;
			graph.DrawSoftShadow(realRect, this.CornerRadii, roundAmount + 1F, shadowColor2, borderSkin.PageColor, 1.4F);

			//shadow
			realRect = shadowRect;
			realRect.X = shadowRect.X + roundAmount / 3F;
			realRect.Y = shadowRect.Y + roundAmount / 3F;
			realRect.Width -= roundAmount / 3.5F;
			realRect.Height -= roundAmount / 3.5F;
			graph.DrawSoftShadow(realRect, this.CornerRadii, roundAmount, shadowColor1, borderSkin.PageColor, 1.3F);
		
			//rectangle border
			realRect = shadowRect;
			// The panel is offset by a fixed 3 units but shrunk by 0.75 of the rounding, so it
			// sits inside both shadows.
			realRect.X = shadowRect.X + 3;
			realRect.Y = shadowRect.Y + 3;
			realRect.Width -= roundAmount * 0.75F;
			realRect.Height -= roundAmount * 0.75F;
			GraphicsPath path = graph.CreateRoundedRectanglePath(realRect, this.CornerRadii);
			graph.FillPath(path, backColor, backHatchStyle, backImage, backImageMode,
				backImageTranspColor, backImageAlign, backGradientType,
				backSecondaryColor, borderColor, borderWidth, borderStyle,
				PenAlignment.Inset);
			if( path != null )
			{
				path.Dispose();
			}

			//draw sheen
			Region sheen = new Region(graph.CreateRoundedRectanglePath(new RectangleF(realRect.X - roundAmount, realRect.Y - roundAmount, realRect.Width + roundAmount - roundAmount * 0.25F, realRect.Height + roundAmount - roundAmount * 0.25F), this.CornerRadii));
			try
			{
				sheen.Complement(graph.CreateRoundedRectanglePath(realRect, this.CornerRadii));

				Region previousClip = graph.Clip;
				graph.Clip = sheen;
		
				graph.DrawSoftShadow(realRect, this.CornerRadii, roundAmount, Color.Transparent, Color.FromArgb(128, Color.Gray), 0.5F );
				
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
			RectangleF rect = new RectangleF(0F, 0F, 100F, 100F);
			this.AdjustAreasPosition(g, ref rect);
			rect = g.GetAbsoluteRectangle(rect);
			return !rect.Contains(g.Clip.GetBounds(g.Graphics));
		}
	}
}
