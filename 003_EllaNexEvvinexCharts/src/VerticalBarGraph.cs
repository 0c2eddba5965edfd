using System;
using System.Drawing;

namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// Draws the bars of VerticalBarChart: one bar per series for each X value or category, side by
	/// side, from zero to the value.
	/// </summary>
	public class VerticalBarGraph : Graph
	{
		/// <summary>
		/// Labels of the X slots; when set they also give the number of slots.
		/// </summary>
		public string[] XCategories { get; set; }

		public void AddSeries(string name, Color color, double[] data)
		{
			series.Add(new Series { Name = name, Color = color, Data = data });
		}

		protected override void GetYRange(out double min, out double max)
		{
			// Bars start at zero, so zero is always on the axis.
			min = 0;
			max = 0;
			foreach (Series s in series)
				foreach (double v in s.Data)
				{
					min = Math.Min(min, v);
					max = Math.Max(max, v);
				}
		}

		protected override void DrawSeries(Graphics g)
		{
			int n = 0;
			if (XCategories != null) n = XCategories.Length;
			else if (xValues != null) n = xValues.Length;
			else foreach (Series s in series) n = Math.Max(n, s.Data.Length);
			if (n == 0) return;

			float slot = plot.Width / n, bar = slot * 0.8f / Math.Max(1, series.Count);
			StringFormat center = new StringFormat { Alignment = StringAlignment.Center };
			using (SolidBrush axis = new SolidBrush(AxisColor))
				for (int i = 0; i < n; i++)
				{
					string label = XCategories != null ? XCategories[i] : xValues != null ? Label(xValues[i]) : (i + 1).ToString();
					g.DrawString(label, labelFont, axis, plot.Left + (i + 0.5f) * slot, plot.Bottom + 3, center);
					for (int k = 0; k < series.Count; k++)
					{
						Series s = (Series)series[k];
						if (i >= s.Data.Length) continue;
						float y0 = Y(0), y1 = Y(s.Data[i]);
						using (SolidBrush b = new SolidBrush(s.Color))
							g.FillRectangle(b, plot.Left + i * slot + slot * 0.1f + k * bar, Math.Min(y0, y1), bar, Math.Abs(y1 - y0));
					}
				}
		}
	}
}
