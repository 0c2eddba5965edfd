/*
 * Draws each chart into a 400 by 300 bitmap and checks where pixels of each series colour lie.
 * Bars are found by scanning columns for a colour, and line points by the bounding box of a
 * colour. The checks assume a series colour appears nowhere else in the drawing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using EllaNex.EvvinexCharts;
using Xunit;

// J05, J06: the charts draw bars and line points where the values say.
public class ChartsTests
{
	static Bitmap Draw(Control c)
	{
		// The size is set first so the chart lays itself out for the same area that gets drawn.
		c.Size = new Size(400, 300);
		Bitmap b = new Bitmap(400, 300);
		c.DrawToBitmap(b, new Rectangle(0, 0, 400, 300));
		return b;
	}

	// Pixels of colour c, as (x, y).
	static List<Point> Find(Bitmap b, Color c)
	{
		var l = new List<Point>();
		for (int x = 0; x < b.Width; x++)
			for (int y = 0; y < b.Height; y++)
				if (b.GetPixel(x, y).ToArgb() == c.ToArgb()) l.Add(new Point(x, y));
		return l;
	}

	// Height in pixels of each bar of colour c, left to right, with the x where it starts.
	static List<Point> Bars(Bitmap b, Color c)
	{
		var bars = new List<Point>();
		bool inBar = false;
		for (int x = 0; x < b.Width; x++)
		{
			int h = 0;
			for (int y = 0; y < b.Height; y++) if (b.GetPixel(x, y).ToArgb() == c.ToArgb()) h++;
			// X holds the first column of a bar and Y the pixel count of that column. Two
			// same-coloured bars with no gap between them count as one.
			if (h > 0 && !inBar) bars.Add(new Point(x, h));
			inBar = h > 0;
		}
		return bars;
	}

	[Fact]
	public void BarChartDrawsEachValueAsABarOfItsHeight()
	{
		var chart = new VerticalBarChart { DrawLegend = false, Title = "t", XLabel = "x", YLabel = "y" };
		chart.X_Categories = new[] { "a", "b" };
		chart.AddSeries("r", Color.Red, new double[] { 1, 4 });
		chart.AddSeries("g", Color.Lime, new double[] { 2, 3 });
		Bitmap b = Draw(chart);
		List<Point> r = Bars(b, Color.Red), g = Bars(b, Color.Lime);
		Assert.Equal(2, r.Count);
		Assert.Equal(2, g.Count);
		// The bars of the two series alternate by category: red a, green a, red b, green b.
		Assert.True(r[0].X < g[0].X && g[0].X < r[1].X && r[1].X < g[1].X);
		// The bar for value 1 gives the pixel height of one unit. Value 4, for example, must be 4
		// × unit within 3 pixels, which holds only if the axis starts at zero.
		int unit = r[0].Y;
		Assert.True(unit > 10);
		Assert.InRange(r[1].Y, 4 * unit - 3, 4 * unit + 3);
		Assert.InRange(g[0].Y, 2 * unit - 3, 2 * unit + 3);
		Assert.InRange(g[1].Y, 3 * unit - 3, 3 * unit + 3);
	}

	[Fact]
	public void LineChartDrawsThePointsAtTheirValues()
	{
		var chart = new LineChart { DrawLegend = false, LegPosition = LegendPosition.None };
		chart.SetXValues(new double[] { 0, 1, 2 });
		chart.AddSeries("a", Color.Blue, 1, false, false, TickMark.Square, new double[] { 1, 3, 2 });
		List<Point> p = Find(Draw(chart), Color.Blue);
		int left = int.MaxValue, right = 0, top = int.MaxValue, bottom = 0;
		foreach (Point q in p)
		{
			left = Math.Min(left, q.X); right = Math.Max(right, q.X);
			top = Math.Min(top, q.Y); bottom = Math.Max(bottom, q.Y);
		}
		// Checks that the points spread over more than 100 pixels each way, so they are not drawn
		// in one spot.
		Assert.True(right - left > 100 && bottom - top > 100);
		// The highest point (3) is the middle one; the last (2) is halfway between 1 and 3.
		Assert.InRange(p.FindAll(q => q.Y == top).ConvertAll(q => q.X).ToArray().Average(), (left + right) / 2.0 - 2, (left + right) / 2.0 + 2);
		// In the rightmost column, the mean y must be within 2 pixels of halfway between top and
		// bottom, because value 2 lies midway between 1 and 3.
		Assert.InRange(p.FindAll(q => q.X == right).ConvertAll(q => q.Y).ToArray().Average(), (top + bottom) / 2.0 - 2, (top + bottom) / 2.0 + 2);
	}

	[Fact]
	public void RemoveSeriesOfAnAbsentNameReturnsFalse()
	{
		var chart = new VerticalBarChart();
		chart.AddSeries("a", Color.Red, new double[] { 1 });
		Assert.False(chart.RemoveSeries("b"));
		// Removing a name that is present returns true.
		Assert.True(chart.RemoveSeries("a"));
	}
}
