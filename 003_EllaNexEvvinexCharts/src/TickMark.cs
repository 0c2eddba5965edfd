namespace EllaNex.EvvinexCharts
{
	/// <summary>
	/// This enum determines which tick to draw when plotting points.
	/// </summary>
	public enum TickMark {Dot, Plus, Cross, Triangle, Square, Caret, Bowtie, Diamond, Circle};

	/// <summary>
	/// This enum determines what side of the chart to draw the legend.
	/// </summary>
	public enum LegendPosition {North, NE, East, SE, South, SW, West, NW, None};
} //namespace
