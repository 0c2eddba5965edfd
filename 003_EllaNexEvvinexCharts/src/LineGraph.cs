/*
 * Fills in the two steps that Graph's Paint leaves to its subclasses. GetYRange gives the raw
 * range of all data, which Graph rounds to set yMin, yMax and the plot rectangle before calling
 * DrawSeries. DrawSeries then finds and rounds the X range into xMin and xMax, draws the X labels
 * and vertical grid, then each series' line and ticks, and last the readout for a stored click. PX
 * and the click readout read xMin and xMax, so they hold only after DrawSeries has set them.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// Draws the series of LineChart: each as a line over the X values with its tick mark at every
	/// point.
	/// </summary>
	public class LineGraph : Graph
	{
		private double xMin, xMax;
		/// <summary>
		/// PointF.Empty means no click, so a click exactly at 0,0 counts as none.
		/// </summary>
		private PointF click = PointF.Empty;

		/// <summary>
		/// When set, the last point clicked on the chart is marked with its X and Y values.
		/// </summary>
		public bool DrawClicks { get; set; }

		/// <summary>
		/// Adds a series: its line has the given width, is dashed or solid, drawn as a smooth curve
		/// through the points or as straight segments, with tick at each point.
		/// </summary>
		public void AddSeries(string name, Color color, float width, bool dashed, bool smooth, TickMark tick, double[] data)
		{
			series.Add(new Series { Name = name, Color = color, Width = width, Dashed = dashed, Smooth = smooth, Tick = tick, Data = data });
		}

		public void Click(PointF p)
		{
			click = p;
		}

		private double X(int i)
		{
			// For example, with xValues {10, 20} and a series of 4 points, the X values are 10,
			// 20, 2, 3.
			return xValues != null && i < xValues.Length ? xValues[i] : i;
		}

		protected override void GetYRange(out double min, out double max)
		{
			min = double.MaxValue;
			max = double.MinValue;
			foreach (Series s in series)
				foreach (double v in s.Data)
				{
					min = Math.Min(min, v);
					max = Math.Max(max, v);
				}
			// No series, or only empty ones, leave min above max. The range 0 to 1 then rounds to
			// a step of 0.2.
			if (min > max) { min = 0; max = 1; }
		}

		protected override void DrawSeries(Graphics g)
		{
			xMin = double.MaxValue;
			xMax = double.MinValue;
			foreach (Series s in series)
				for (int i = 0; i < s.Data.Length; i++)
				{
					xMin = Math.Min(xMin, X(i));
					xMax = Math.Max(xMax, X(i));
				}
			if (xMin > xMax) { xMin = 0; xMax = 1; }
			// For example, X from 0 to 9 gives a raw step of 1.8, rounded to 2, which widens the
			// range to 0..10 with six labels.
			double step = NiceRange(ref xMin, ref xMax);

			StringFormat center = new StringFormat { Alignment = StringAlignment.Center };
			using (SolidBrush axis = new SolidBrush(AxisColor))
			using (Pen axisPen = new Pen(AxisColor))
			using (Pen grid = new Pen(AxisColor) { DashStyle = DashStyle.Dot })
				for (int i = 0; i <= (int)Math.Round((xMax - xMin) / step); i++)
				{
					float x = PX(xMin + i * step);
					g.DrawString(Label(xMin + i * step), labelFont, axis, x, plot.Bottom + 3, center);
					g.DrawLine(axisPen, x, plot.Bottom, x, plot.Bottom + 2);
					// The line at i = 0 is skipped because it falls on the Y axis, which is drawn
					// over it.
					if (DrawGrid && i > 0) g.DrawLine(grid, x, plot.Top, x, plot.Bottom);
				}

			foreach (Series s in series)
			{
				PointF[] pts = new PointF[s.Data.Length];
				for (int i = 0; i < pts.Length; i++) pts[i] = new PointF(PX(X(i)), Y(s.Data[i]));
				using (Pen line = new Pen(s.Color, s.Width))
				using (Pen tick = new Pen(s.Color))
				using (SolidBrush b = new SolidBrush(s.Color))
				{
					if (s.Dashed) line.DashStyle = DashStyle.Dash;
					// A curve is drawn only from three points up. Two points give a straight
					// segment, and one point gives only its tick.
					if (pts.Length > 2 && s.Smooth) g.DrawCurve(line, pts);
					else if (pts.Length > 1) g.DrawLines(line, pts);
					// Ticks grow with the line width: width 2 gives r = 5.
					foreach (PointF p in pts) DrawTick(g, tick, b, s.Tick, p, 3 + s.Width);
				}
			}

			if (DrawClicks && click != PointF.Empty && plot.Contains(click))
				using (Pen p = new Pen(AxisColor))
				using (SolidBrush b = new SolidBrush(AxisColor))
				{
					DrawTick(g, p, b, TickMark.Plus, click, 5);
					// Inverts PX and Y. For example, a click halfway across a plot spanning 0..10
					// reads x = 5.
					double x = xMin + (click.X - plot.Left) / plot.Width * (xMax - xMin);
					double y = yMin + (plot.Bottom - click.Y) / plot.Height * (yMax - yMin);
					g.DrawString(Label(x) + "; " + Label(y), labelFont, b, click.X + 4, click.Y - labelFont.GetHeight(g) - 2);
				}
		}

		private float PX(double x)
		{
			return plot.Left + (float)((x - xMin) / (xMax - xMin) * plot.Width);
		}

		private static void DrawTick(Graphics g, Pen p, Brush b, TickMark t, PointF c, float r)
		{
			float x = c.X, y = c.Y;
			switch (t)
			{
				// Dot uses r as its diameter, while the other shapes reach r out on each side. A
				// TickMark not listed here draws nothing.
				case TickMark.Dot: g.FillEllipse(b, x - r / 2, y - r / 2, r, r); break;
				case TickMark.Plus: g.DrawLine(p, x - r, y, x + r, y); g.DrawLine(p, x, y - r, x, y + r); break;
				case TickMark.Cross: g.DrawLine(p, x - r, y - r, x + r, y + r); g.DrawLine(p, x - r, y + r, x + r, y - r); break;
				case TickMark.Triangle: g.DrawPolygon(p, new[] { new PointF(x, y - r), new PointF(x + r, y + r), new PointF(x - r, y + r) }); break;
				case TickMark.Square: g.DrawRectangle(p, x - r, y - r, 2 * r, 2 * r); break;
				case TickMark.Caret: g.DrawLines(p, new[] { new PointF(x - r, y + r), new PointF(x, y - r), new PointF(x + r, y + r) }); break;
				case TickMark.Bowtie: g.DrawPolygon(p, new[] { new PointF(x - r, y - r), new PointF(x + r, y + r), new PointF(x + r, y - r), new PointF(x - r, y + r) }); break;
				case TickMark.Diamond: g.DrawPolygon(p, new[] { new PointF(x, y - r), new PointF(x + r, y), new PointF(x, y + r), new PointF(x - r, y) }); break;
				case TickMark.Circle: g.DrawEllipse(p, x - r, y - r, 2 * r, 2 * r); break;
			}
		}
	}
}
