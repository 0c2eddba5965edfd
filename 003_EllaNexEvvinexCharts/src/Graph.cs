using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// One named series of values and how to draw it.
	/// </summary>
	internal class Series
	{
		public string Name;
		public Color Color;
		public double[] Data;
		public float Width = 1;
		public bool Dashed, Smooth;
		public TickMark Tick;
	}

	/// <summary>
	/// What the graphs share: series, X values, titles, axes, grid and legend. Each graph draws its
	/// own series and the labels of its X axis.
	/// </summary>
	public abstract class Graph
	{
		internal ArrayList series = new ArrayList();
		protected double[] xValues;
		protected RectangleF plot;
		protected double yMin, yMax;
		protected Font labelFont = new Font(FontFamily.GenericSansSerif, 8f);

		public bool DrawLegend { get; set; } = true;
		public LegendPosition LegPosition { get; set; } = LegendPosition.East;
		public float LegendSizeX { get; set; } = 75;
		public byte LegendAlpha { get; set; } = 255;
		public Color BGColor { get; set; } = Color.White;
		public Color LegendBG { get; set; } = Color.White;
		public Color AxisColor { get; set; } = Color.Black;
		public Color TitleColor { get; set; } = Color.Black;
		public string Title { get; set; } = "";
		public string SubTitle { get; set; } = "";
		public Color SubTitleColor { get; set; } = Color.Black;
		public string XLabel { get; set; } = "";
		public string YLabel { get; set; } = "";
		public Font TitleFont { get; set; } = new Font(FontFamily.GenericSansSerif, 14f, FontStyle.Bold);
		public StringFormat TitleFormat { get; set; } = new StringFormat { Alignment = StringAlignment.Center };
		public bool DrawGrid { get; set; } = true;

		public void SetXValues(double[] XPoints)
		{
			xValues = XPoints;
		}

		/// <summary>
		/// Removes the first series of that name; false when there is none.
		/// </summary>
		public bool RemoveSeries(string name)
		{
			foreach (Series s in series)
				if (s.Name == name)
				{
					series.Remove(s);
					return true;
				}
			return false;
		}

		/// <summary>
		/// Lowest and highest value the Y axis must show.
		/// </summary>
		protected abstract void GetYRange(out double min, out double max);

		/// <summary>
		/// Draws the series inside plot, and the X axis labels (and vertical grid) below it.
		/// </summary>
		protected abstract void DrawSeries(Graphics g);

		protected float Y(double v)
		{
			return plot.Bottom - (float)((v - yMin) / (yMax - yMin) * plot.Height);
		}

		/// <summary>
		/// Widens [min, max] to whole steps of 1, 2 or 5 times a power of ten (about five of them)
		/// and returns the step.
		/// </summary>
		protected static double NiceRange(ref double min, ref double max)
		{
			if (max <= min) { min -= 1; max += 1; }
			double raw = (max - min) / 5, mag = Math.Pow(10, Math.Floor(Math.Log10(raw))), n = raw / mag;
			double step = (n < 1.5 ? 1 : n < 3 ? 2 : n < 7 ? 5 : 10) * mag;
			min = Math.Floor(min / step) * step;
			max = Math.Ceiling(max / step) * step;
			return step;
		}

		protected static string Label(double v)
		{
			return Math.Round(v, 10).ToString("0.###");
		}

		/// <summary>
		/// Draws the whole chart over the area of g (its visible clip bounds): the control does not
		/// erase its background, so everything is painted here.
		/// </summary>
		public void Paint(Graphics g)
		{
			// The whole surface, not only the part a partial repaint asks for.
			g.ResetClip();
			RectangleF area = g.VisibleClipBounds;
			float fh = labelFont.GetHeight(g);
			using (SolidBrush b = new SolidBrush(BGColor)) g.FillRectangle(b, area);
			using (SolidBrush axis = new SolidBrush(AxisColor))
			using (Pen axisPen = new Pen(AxisColor))
			{
				float top = area.Top + 5;
				if (Title != null && Title != "")
				{
					float h = TitleFont.GetHeight(g);
					using (SolidBrush b = new SolidBrush(TitleColor))
						g.DrawString(Title, TitleFont, b, new RectangleF(area.Left, top, area.Width, h), TitleFormat);
					top += h + 2;
				}
				if (SubTitle != null && SubTitle != "")
				{
					using (Font f = new Font(TitleFont.FontFamily, TitleFont.Size * 0.6f))
					using (SolidBrush b = new SolidBrush(SubTitleColor))
					{
						float h = f.GetHeight(g);
						g.DrawString(SubTitle, f, b, new RectangleF(area.Left, top, area.Width, h), TitleFormat);
						top += h + 2;
					}
				}
				RectangleF rest = new RectangleF(area.Left + 5, top, area.Width - 10, area.Bottom - 5 - top);

				// The legend takes its room from the side it is drawn on.
				RectangleF leg = RectangleF.Empty;
				if (DrawLegend && LegPosition != LegendPosition.None && series.Count > 0)
				{
					float w = LegendSizeX, h = series.Count * (fh + 4) + 4, x, y;
					LegendPosition p = LegPosition;
					if (p == LegendPosition.North || p == LegendPosition.South)
					{
						x = rest.Left + (rest.Width - w) / 2;
						y = p == LegendPosition.North ? rest.Top : rest.Bottom - h;
						if (p == LegendPosition.North) rest.Y += h + 5;
						rest.Height -= h + 5;
					}
					else
					{
						bool west = p == LegendPosition.West || p == LegendPosition.NW || p == LegendPosition.SW;
						x = west ? rest.Left : rest.Right - w;
						if (west) rest.X += w + 5;
						rest.Width -= w + 5;
						y = p == LegendPosition.NE || p == LegendPosition.NW ? rest.Top
							: p == LegendPosition.SE || p == LegendPosition.SW ? rest.Bottom - h : rest.Top + (rest.Height - h) / 2;
					}
					leg = new RectangleF(x, y, w, h);
				}

				StringFormat center = new StringFormat { Alignment = StringAlignment.Center };
				if (YLabel != null && YLabel != "")
				{
					GraphicsState st = g.Save();
					g.TranslateTransform(rest.Left, rest.Top + rest.Height / 2);
					g.RotateTransform(-90);
					g.DrawString(YLabel, labelFont, axis, 0, 0, center);
					g.Restore(st);
					rest.X += fh + 2;
					rest.Width -= fh + 2;
				}
				if (XLabel != null && XLabel != "")
				{
					g.DrawString(XLabel, labelFont, axis, rest.Left + rest.Width / 2, rest.Bottom - fh, center);
					rest.Height -= fh + 2;
				}

				double min, max;
				GetYRange(out min, out max);
				double step = NiceRange(ref min, ref max);
				yMin = min;
				yMax = max;
				int steps = (int)Math.Round((max - min) / step);
				float lw = 0;
				for (int i = 0; i <= steps; i++) lw = Math.Max(lw, g.MeasureString(Label(min + i * step), labelFont).Width);
				// Room for the Y labels on the left, the X labels below, half a label above the top one.
				plot = new RectangleF(rest.Left + lw + 4, rest.Top + fh / 2, rest.Width - lw - 4 - lw / 2, rest.Height - fh / 2 - fh - 4);

				StringFormat right = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center };
				using (Pen grid = new Pen(AxisColor) { DashStyle = DashStyle.Dot })
					for (int i = 0; i <= steps; i++)
					{
						float y = Y(min + i * step);
						g.DrawString(Label(min + i * step), labelFont, axis, plot.Left - 3, y, right);
						g.DrawLine(axisPen, plot.Left - 2, y, plot.Left, y);
						if (DrawGrid && i > 0) g.DrawLine(grid, plot.Left, y, plot.Right, y);
					}

				DrawSeries(g);
				g.DrawLine(axisPen, plot.Left, plot.Top, plot.Left, plot.Bottom);
				g.DrawLine(axisPen, plot.Left, plot.Bottom, plot.Right, plot.Bottom);

				if (leg != RectangleF.Empty)
				{
					using (SolidBrush b = new SolidBrush(Color.FromArgb(LegendAlpha, LegendBG))) g.FillRectangle(b, leg);
					g.DrawRectangle(axisPen, leg.X, leg.Y, leg.Width, leg.Height);
					for (int i = 0; i < series.Count; i++)
					{
						Series s = (Series)series[i];
						float y = leg.Top + 4 + i * (fh + 4);
						using (SolidBrush b = new SolidBrush(s.Color)) g.FillRectangle(b, leg.Left + 4, y + 2, fh - 4, fh - 4);
						g.DrawString(s.Name, labelFont, axis, new RectangleF(leg.Left + fh + 2, y, leg.Width - fh - 4, fh));
					}
				}
			}
		}
	}
}
