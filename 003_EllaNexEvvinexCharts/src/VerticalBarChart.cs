/*
 * Hosts a bar chart as a Windows Forms control by handing all chart state and drawing to one
 * VerticalBarGraph instance. Data calls and designer-visible properties pass straight through to
 * that graph. On each Paint event the control gives the graph the event's Graphics to draw on. The
 * handler is attached before the graph exists, which works because painting only happens once the
 * control is shown.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// Summary description for VerticalBarChart.
	/// </summary>
	public class VerticalBarChart : System.Windows.Forms.UserControl
	{
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Holds every series, label, colour and layout setting; this control keeps no chart state
		/// of its own.
		/// </summary>
		private VerticalBarGraph bar;

		/// <summary>
		/// Constructor.
		/// </summary>
		public VerticalBarChart()
		{
			InitializeComponent();

			// Created in the constructor, so it exists before any property setter or paint handler
			// can reach it.
			bar = new VerticalBarGraph();
			// Together these styles make the control paint only in its own handler, skip the
			// separate background erase, and draw into an off-screen buffer first, which avoids
			// flicker.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
		}

		protected override void Dispose(bool disposing)
		{
			// The container is disposed only on an explicit Dispose call, not when called from the
			// finalizer.
			if (disposing && components != null) components.Dispose();
			base.Dispose(disposing);
		}

		/// <summary>
		/// The X values go to the graph as given; any checks on their count against the series
		/// happen there.
		/// </summary>
		public void SetXValues(double[] XPoints)
		{
			bar.SetXValues(XPoints);
		}

		public void AddSeries(string name, Color color, double[] data)
		{
			bar.AddSeries(name, color, data);
		}

		/// <summary>
		/// Returns whatever the graph reports for that name, so the meaning of false is set by the
		/// graph.
		/// </summary>
		public bool RemoveSeries(string name)
		{
			return bar.RemoveSeries(name);
		}

		[Category("BarChart Properties"), Description("Set User Defined Category Labels for X (ie. Days of the week, etc.).")]
		public string[] X_Categories
		{
			// The setters here only store the value in the graph and ask for no repaint, so a
			// change shows up at the next Paint.
			set { bar.XCategories = value; }
			get { return bar.XCategories; }
		}

		[Category("BarChart Properties"), Description("Tells the BarChart whether to draw the legend or not.")]
		public bool DrawLegend
		{
			set { bar.DrawLegend = value; }
			get { return bar.DrawLegend; }
		}

		[Category("BarChart Properties"), Description("Tells the BarChart where you want the Legend to be drawn. (Only if DrawLegend = true)")]
		public LegendPosition LegPosition
		{
			set { bar.LegPosition = value; }
			get { return bar.LegPosition; }
		}

		/// <summary>
		/// The legend's height is not set here; the graph works it out from the number of series.
		/// </summary>
		[Category("BarChart Properties"), Description("Size of the legend in pixels. (X-Direction only.  Y-Direction size is determined by the number of Series.)")]
		public float LegendSizeX
		{
			set { bar.LegendSizeX = value; }
			get { return bar.LegendSizeX; }
		}

		[Category("BarChart Properties"), Description("The Alpha component(0-255) of the ARGB Color used to draw the legend.  0=transparent.  255=opaque.")]
		public byte LegendAlpha
		{
			set { bar.LegendAlpha = value; }
			get { return bar.LegendAlpha; }
		}

		[Category("BarChart Properties"), Description("Background Color for the Chart")]
		public Color BGColor
		{
			set { bar.BGColor = value; }
			get { return bar.BGColor; }
		}

		[Category("BarChart Properties"), Description("Background Color for the Legend")]
		public Color LegendBG
		{
			set { bar.LegendBG = value; }
			get { return bar.LegendBG; }
		}

		[Category("BarChart Properties"), Description("Color Used to draw the Axes.")]
		public Color AxisColor
		{
			set { bar.AxisColor = value; }
			get { return bar.AxisColor; }
		}

		[Category("BarChart Properties"), Description("Color Used to draw the Title.")]
		public Color TitleColor
		{
			set { bar.TitleColor = value; }
			get { return bar.TitleColor; }
		}

		[Category("BarChart Properties"), Description("Title Text for the BarChart.")]
		public string Title
		{
			set { bar.Title = value; }
			get { return bar.Title; }
		}

		[Category("BarChart Properties"), Description("SubTitle Text for the BarChart.")]
		public string SubTitle
		{
			set { bar.SubTitle = value; }
			get { return bar.SubTitle; }
		}

		[Category("BarChart Properties"), Description("Color Used to draw the SubTitle.")]
		public Color SubTitleColor
		{
			set { bar.SubTitleColor = value; }
			get { return bar.SubTitleColor; }
		}

		[Category("BarChart Properties"), Description("X-Axis Label Text for the BarChart.")]
		public string XLabel
		{
			set { bar.XLabel = value; }
			get { return bar.XLabel; }
		}

		[Category("BarChart Properties"), Description("Y-Axis Label Text for the BarChart.")]
		public string YLabel
		{
			set { bar.YLabel = value; }
			get { return bar.YLabel; }
		}

		[Category("BarChart Properties"), Description("Title Font for the BarChart.")]
		public Font TitleFont
		{
			set { bar.TitleFont = value; }
			get { return bar.TitleFont; }
		}

		[Category("BarChart Properties"), Description("StringFormat used for Title Text for the BarChart.")]
		public StringFormat TitleFormat
		{
			set { bar.TitleFormat = value; }
			get { return bar.TitleFormat; }
		}

		[Category("BarChart Properties"), Description("Indicates whether to draw a grid on the BaerChart.")]
		public bool DrawGrid
		{
			set { bar.DrawGrid = value; }
			get { return bar.DrawGrid; }
		}

		/// <summary>
		/// Initializes the control.
		/// </summary>
		private void InitializeComponent()
		{
			Name = "VerticalBarChart";
			Paint += new System.Windows.Forms.PaintEventHandler(BarChart_Paint);
		}

		/// <summary>
		/// All drawing happens on the Graphics that the Paint event supplies, so output is clipped
		/// to the region Windows asked to redraw.
		/// </summary>
		private void BarChart_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			bar.Paint(e.Graphics);
			GC.Collect();
		}
	}
}
