/*
 * Holds one LineGraph and passes its exposed properties, series calls, painting and clicks to it,
 * so all chart state lives in that graph. The Paint event hands the event's Graphics to the graph,
 * which lays out and draws the whole chart in one pass. MouseDown, when DrawClicks is set, stores
 * the point in the graph and invalidates, so the next paint marks it. The control styles make
 * every repaint go through that single handler into an off-screen buffer.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// Line chart control: draws each series as a line over the X values with a tick mark at each
	/// point.
	/// </summary>
	public class LineChart : System.Windows.Forms.UserControl
	{
		private System.ComponentModel.Container components = null;
		private LineGraph line;

		/// <summary>
		/// Constructor.
		/// </summary>
		public LineChart()
		{
			// Only names the control and hooks Paint and MouseDown; no paint can run before the
			// constructor ends, so the graph is in place by the first paint.
			InitializeComponent();

			// All public members forward to this instance, so it must exist before any property is
			// set by the designer.
			line = new LineGraph();
			// With UserPaint, DoubleBuffer draws into an off-screen buffer that is copied to the
			// screen at once, so the full redraw on each paint does not flicker.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.UserPaint, true);
			// Background erasing is skipped: the graph's Paint covers the whole client area.
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) components.Dispose();
			base.Dispose(disposing);
		}

		public void SetXValues(double[] XPoints)
		{
			// The array is kept, not copied. When it is null or shorter than a series, the graph
			// uses the point's index as its X value.
			line.SetXValues(XPoints);
		}

		/// <summary>
		/// Adds a series drawn with a line of the given width, dashed or solid, smooth or straight,
		/// with tick at each point.
		/// </summary>
		public void AddSeries(string name, Color color, float width, bool dashed, bool smooth, TickMark tick, double[] data)
		{
			// The data array is stored by reference, so later changes to it show at the next
			// paint. Adding a series does not repaint; call Invalidate to see it.
			line.AddSeries(name, color, width, dashed, smooth, tick, data);
		}

		/// <summary>
		/// Returns whether a series with that name was removed.
		/// </summary>
		public bool RemoveSeries(string name)
		{
			// When several series share the name, only the first added is removed.
			return line.RemoveSeries(name);
		}

		[Category("LineChart Properties"), Description("Tells the LineChart whether to draw the legend or not.")]
		public bool DrawLegend
		{
			// None of these setters invalidate the control; the new value shows at the next paint.
			set { line.DrawLegend = value; }
			get { return line.DrawLegend; }
		}

		[Category("LineChart Properties"), Description("Tells the LineChart where you want the Legend to be drawn. (Only if DrawLegend = true)")]
		public LegendPosition LegPosition
		{
			set { line.LegPosition = value; }
			get { return line.LegPosition; }
		}

		/// <summary>
		/// With the legend on the east or west, the plot loses this width plus 5 pixels; on the
		/// north or south, the legend is centred and the plot loses its height instead.
		/// </summary>
		[Category("LineChart Properties"), Description("Size of the legend in pixels. (X-Direction only.  Y-Direction size is determined by the number of Series.)")]
		public float LegendSizeX
		{
			set { line.LegendSizeX = value; }
			get { return line.LegendSizeX; }
		}

		[Category("LineChart Properties"), Description("The Alpha component(0-255) of the ARGB Color used to draw the legend.  0=transparent.  255=opaque.")]
		public byte LegendAlpha
		{
			// Combined with LegendBG through Color.FromArgb when the legend box is filled.
			set { line.LegendAlpha = value; }
			get { return line.LegendAlpha; }
		}

		[Category("LineChart Properties"), Description("Background Color for the Chart")]
		public Color BGColor
		{
			set { line.BGColor = value; }
			get { return line.BGColor; }
		}

		[Category("LineChart Properties"), Description("Background Color for the Legend")]
		public Color LegendBG
		{
			set { line.LegendBG = value; }
			get { return line.LegendBG; }
		}

		[Category("LineChart Properties"), Description("Color Used to draw the Axes.")]
		public Color AxisColor
		{
			set { line.AxisColor = value; }
			get { return line.AxisColor; }
		}

		[Category("LineChart Properties"), Description("Color Used to draw the Title.")]
		public Color TitleColor
		{
			set { line.TitleColor = value; }
			get { return line.TitleColor; }
		}

		[Category("LineChart Properties"), Description("Title Text for the LineChart.")]
		public string Title
		{
			// A null or empty title is not drawn, and its height goes to the plot.
			set { line.Title = value; }
			get { return line.Title; }
		}

		[Category("LineChart Properties"), Description("SubTitle Text for the LineChart.")]
		public string SubTitle
		{
			// Drawn in TitleFont's family at 0.6 of its size.
			set { line.SubTitle = value; }
			get { return line.SubTitle; }
		}

		[Category("LineChart Properties"), Description("Color Used to draw the SubTitle.")]
		public Color SubTitleColor
		{
			set { line.SubTitleColor = value; }
			get { return line.SubTitleColor; }
		}

		[Category("LineChart Properties"), Description("X-Axis Label Text for the LineChart.")]
		public string XLabel
		{
			set { line.XLabel = value; }
			get { return line.XLabel; }
		}

		[Category("LineChart Properties"), Description("Y-Axis Label Text for the LineChart.")]
		public string YLabel
		{
			set { line.YLabel = value; }
			get { return line.YLabel; }
		}

		[Category("LineChart Properties"), Description("Title Font for the LineChart.")]
		public Font TitleFont
		{
			set { line.TitleFont = value; }
			get { return line.TitleFont; }
		}

		[Category("LineChart Properties"), Description("Indicates whether to draw a grid on the LineChart.")]
		public bool DrawGrid
		{
			set { line.DrawGrid = value; }
			get { return line.DrawGrid; }
		}

		[Category("LineChart Properties"), Description("Indicates whether a click on the LineChart marks that point with its X and Y values.")]
		public bool DrawClicks
		{
			set { line.DrawClicks = value; }
			get { return line.DrawClicks; }
		}

		/// <summary>
		/// Initializes the control.
		/// </summary>
		private void InitializeComponent()
		{
			Name = "LineChart";
			Paint += new System.Windows.Forms.PaintEventHandler(LineChart_Paint);
			MouseDown += new System.Windows.Forms.MouseEventHandler(LineChart_MouseDown);
		}

		private void LineChart_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			// The graph resets the clip and paints over the whole visible area, so even a partial
			// invalidation redraws the entire chart.
			line.Paint(e.Graphics);
		}

		private void LineChart_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (!DrawClicks) return;
			// Only the last click is kept. The graph marks it only if it falls inside the plot
			// rectangle laid out by the previous paint.
			line.Click(new PointF(e.X, e.Y));
			Invalidate();
		}
	}
}
