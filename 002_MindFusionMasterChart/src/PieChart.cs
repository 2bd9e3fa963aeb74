using System;
using System.Drawing;
using System.Collections;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.MasterChart
{
	/// <summary>
	///	This class is very similar to the <see cref="PointChart"/> class. It inherits the features of its base class
	///	and continues the pie charts functionality. Provides flexible functionality for drawing basic pie chart as well as pie
	///	chart with details and pie doughnut chart. 
	/// </summary>
	/// <remarks>
	/// The PieChart class represents a control that can draw a pie chart based on specified data. 
	///	There are two basic charts that can be drawn - pie chart and doughnut chart. 
	///	They can be 2D or 3D, with pie pieces "out" option. The main goal of the <b>PieChart</b> class is to simplify the drawing
	///	of a pie chart. <br></br> <br></br>
	/// <b>PieChart</b> can draw pies, based on data stored in one of its XData arrays. The drawing of the pie depends on what data
	///	the control preserves. That is the reason to provide many options of appearing divided to preserve all the setting options
	///	to influence the appearance of the pie. The most general view is the constructor. As we see it has <b>PieTypes</b>
	///	parameter. The following table shows which property values are required to draw the chart.  <br></br><br></br>
	///	<b>Constructors table</b> <br></br>
	///
	///	This table shows what are the meaning of the properties stored in data array. The top row of the table consists of the object
	///	types that can be used to create a pie chart, the first column shows what is the meaning of the elements of the data array
	///	The intersection of the column and the row shows how the pie chart will look like when it is created.
	///	In the case of Group chart types we can use only one data array. The first array is used in the following methods:
	///	<b>getDataArray(), setDataArray(), Data</b>. If we try to use other data array, we shall get incorrect behavior.
	///
	///	<table borders="none" width="100%">
	///	<tr valign="baseline">
	///	<td class="headerIntro" align="left" width="21%">Property XData[0][i], i = 0, 1, 2, ... </td>
	///	<td class="headerIntro" align="center" width="13%">PieChart(Pie2D)</td>
	///	<td class="headerIntro" align="center" width="12%">PieChart(Pie3D,Pie3DPout)</td>
	///	<td class="headerIntro" align="center" width="13%">PieChart(Pie2DPout)</td>
	///	<td class="headerIntro" align="center" width="12%">PieChart(Pie3DPout)</td>
	///	<td class="headerIntro" align="center" width="16%">PieChart(Doughnut2D)</td>
	///	<td class="headerIntro" align="center" width="14%">PieChart(Doughnut2DPout)</td>
	///	<td class="headerIntro" align="center" width="19%">PieChart(Doughnut3D)</td>
	///	<td class="headerIntro" align="center" width="23%">PieChart(Doughnut3DPout)</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">To show a pie</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">To show a doughnut</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">2D chart</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">3D chart</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">painted</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">pieces are positioned 
	///	<br>without gaps</br> between them</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">pieces are positioned 
	///	<br>with gaps</br> between them</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	</table>
	///
	///
	///	<table borders="none" width="100%">
	///	<tr valign="baseline">
	///	<td class="headerIntro" align="left" width="20%">Property XData[0][i], i = 0, 1, 2, ... </td>
	///	<td class="headerIntro" align="center" width="16%">PieChart(Pie2DGroup)</td>
	///	<td class="headerIntro" align="center" width="17%">PieChart(Pie3DGroup)</td>
	///	<td class="headerIntro" align="center" width="18%">PieChart(Doughnut2DGroup)</td>
	///	<td class="headerIntro" align="center" width="16%">PieChart(Doughnut3DGroup)</td>
	///	<td class="headerIntro" align="center" width="17%">PieChart(Pie2DProportionalGroup)</td>
	///	<td class="headerIntro" align="center" width="16%">PieChart(Pie3DProportionalGroup)</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="headerIntro" align="center" width="20%">Property XData[1][i], i = 0, 1, 2, ... </td>
	///	<td class="headerIntro" align="center" colspan="6">PieChart(PieChartGroup,...)</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">Group of pies</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">Group of doughnuts</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">Propotional group pies</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">2D chart</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">3D chart</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	</tr>
	///	<tr valign="baseline">
	///	<td class="bk" align="left">Pie pieces with gaps between them</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">yes</td>
	///	<td class="bk" align="center">no</td>
	///	<td class="bk" align="center">no</td>
	///	</tr>
	///	</table>
	///	<para>
	/// Console application using the control can be found in the samples folder
	///	PieChartConsoleApp.<br></br> More examples can be found in the samples folder PieChart within all the other MasterChart 
	///	samples. <br></br>
	///	</para>
	/// </remarks>
	public partial class PieChart:Chart
	{
		#region Data arrays

		private ArrayList outerLabelTypes;

		private ArrayList innerLabelTypes;

		private PieTypes pieType;

		// one value for each pie
		private ArrayList pie3DThicknesses;
		// one value for each pie
		private ArrayList pie3DTensions;
		// one value for each pie
		private ArrayList innerLabelPosition;


		/// <summary>
		/// Array containing the text for the outer labels of each pie.
		/// </summary>
		private ArrayList outerLabels;

		/// <summary>
		/// Array containing the text for the inner labels of each pie.
		/// </summary>
		private ArrayList innerLabels;

		// one value for each pie
		private ArrayList piecePointers;

		// one value for each pie
		private ArrayList pieceOutIndexes;

		// one value for each pie
		private ArrayList pieceOut;
		// one value for each pie
		private ArrayList pieceOutPercents;

		// one value for each pie
		private ArrayList divisionCoefs;
		// one value for each pie
		private ArrayList divisionLabels;

		private PieChartMeasurer pieMeasurer;

		internal ArrayList pies;

		private float radiusLength = 100f;
		#endregion

		//radiuae - poloviniata ot dulgata os
		//radiuslength - dlujina ot diametura na ramkata w koqto rishem pie-ynkata
		//chartlength - dlujina na pie chart-a
		//pielength - dlujinata na chast ot pie chart-a

		#region Public methods and properties

		/// <summary>
		/// PieChart with definite pie type
		/// </summary>
		/// <param name="type"></param>
		/// <returns></returns>
		public PieChart(PieTypes type)
		{
			ChType = ChartTypes.Pie;
			pieType = type;

			piecePointers  = new ArrayList(1);
			outerLabels = new ArrayList(1);
			innerLabels = new ArrayList(1);

			outerLabels = new ArrayList(1);

			pieMeasurer = new PieChartMeasurer(this);
			chartMeasurer = pieMeasurer;

			pieceOutIndexes	= new ArrayList(1);
			divisionCoefs = new ArrayList(1);
			divisionLabels = new ArrayList(1);
			innerLabelPosition = new ArrayList(1);

			//need to initialize capacity to be optimal
			pies = new ArrayList(Data.Count);

			outerLabelTypes = new ArrayList(1);

			pieceOut = new ArrayList(1);

			innerLabelTypes = new ArrayList(1);

			pie3DThicknesses = new ArrayList(1);

			pie3DTensions = new ArrayList(1);

			pieceOutPercents = new ArrayList(1);
		}

		/// <summary>
		/// Positions of each inner label in relation to its pie piece.<br></br>
		/// Property: IListOfInt<br></br>
		///	Default value: 50
		///	</summary>
		public IList InnerLabelPositions
		{
			get{ return innerLabelPosition; }
			set{ innerLabelPosition = Utilities.copyToValueList(value); }
		}

		public IList PieceOutIndexes
		{
			get{ return pieceOutIndexes; }
			set{ pieceOutIndexes = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// The list containing percents associated with each segment. These are used when the PieceOutIndexes value is smaller than 0.<br></br>
		///	Property: IListOfInt<br></br>
		///	Default value: 20
		/// </summary>
		/// <remarks>
		///	<code>
		///	// PieceOutChart with all pie segments out
		///	pieChart.PieceOutIndexes.Add(2);
		///	pieChart.PieceOutPercents.Add(10);
		///	pieChart.PieceOut.Add(PieceOut.All);
		///	</code>
		/// </remarks>
		public IList PieceOutPercents
		{
			get{ return pieceOutPercents; }
			set{ pieceOutPercents = Utilities.copyToValueList(value); }
		}

		/// <summary>
		///	Pie segments that are out.<br></br>
		///	Property: IListOfPieceOut<br></br>
		///	Default value: PieceOut.None
		/// </summary>
		/// <remarks>
		///	<code>
		///	// PieceOutChart with second segment out
		///	pieChart.PieceOutIndexes.Add(1);
		///	pieChart.PieceOutPercents.Add(10);
		///	pieChart.PieceOut.Add(PieceOut.None);
		///	</code>
		/// </remarks>
		public IList PieceOut
		{
			get{ return pieceOut; }
			set{ pieceOut = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// The list containing third dimension of the pies. Used only for 3D pies and doughnuts.<br></br>
		///	Property: IListOfint<br></br>
		///	Default value: 20
		/// </summary>
		public IList Pie3DThicknesses
		{
			get{ return pie3DThicknesses; }
			set{ pie3DThicknesses = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// The list containing the third dimension of the pies. Used only for 3D pies and doughnuts.<br></br>
		///	Property: IListOfint<br></br>
		///	Default value: 30
		/// </summary>
		public IList Pie3DTensions
		{
			get{ return pie3DTensions; }
			set{ pie3DTensions = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// Generic numeric data to be presented in the pie chart.<br></br>
		///	<b>Property: IListOfArray</b><br></br>
		///	Note: If neither Data nor XData properties are set, YData property will be used as a data source.
		/// </summary>
		/// <remarks>A whole pie is created for each array in IListOfArray. The
		/// number of pies in generated pie chart will be equal to the number of arrays
		/// in Data list at the moment the pie chart is being created. Each
		/// object stored in the pie array will be represented as a pie piece.
		/// <h4>Example</h4>
		///	<code>
		///	c# Code
		///	// Create arrays
		///	double[] Data1 = {10, 15, 5, 35, 85, 20};
		///	double[] Data2 = {20, 25, 15, 25, 85, 10};
		///	double[] Data3 = {30, 35, 25, 15, 85, 30};
		///
		///	// Create ArrayList objects
		///	ArrayList AList1 = new ArrayList();
		///	ArrayList AList2 = new ArrayList();
		///	ArrayList AList3 = new ArrayList();
		///	ArrayList AData = new ArrayList();
		///
		///	//Fill data to the ArrayList objects
		///	for (int i = 0; i < 6; i++)
		///	{
		///	AList1.Add(Data1[i]);
		///	AList2.Add(Data2[i]);
		///	AList3.Add(Data3[i]);
		///	}
		///
		///	// Insert the objects to a master ArrayList
		///	AData.Insert(0, AList1);
		///	AData.Insert(1, AList2);
		///	AData.Insert(2, AList3);
		///
		///	PieChart pieChart = new PieChart(PieTypes.Pie2D);
		///
		///	// Set the member properties
		///	pieChart.PieType = (PieTypes)((int)PieTypes.Pie3D + (int)PieTypes.Pie3DPout);
		///	pieChart.Data = new ArrayList(AData);
		///	// Create the chart
		///	pieChart.CreateChart();
		///	// pieChart.Picture.Draw();
		///	// Dispose the control
		///	pieChart.Dispose();
		///	</code>
		///	<code>
		///	Visual Basic Code
		///	<b>Note:</b> Since there is no array initializer syntax in Visual Basic, we will need to
		///	create the arrays as seen below.
		///	' Create arrays
		///	Dim Data1() As Double = {10, 15, 5, 35, 85, 20}
		///	Dim Data2() As Double = {20, 25, 15, 25, 85, 10}
		///	Dim Data3() As Double = {30, 35, 25, 15, 85, 30}
		///
		///	' Create ArrayList objects
		///	Dim AList1 As new ArrayList()
		///	Dim AList2 As new ArrayList()
		///	Dim AList3 As new ArrayList()
		///	Dim AData As new ArrayList()
		///
		///	'Fill data to the ArrayList objects
		///	Dim i As System.Integer
		///	For i = 0 To 5
		///	AList1.Add(Data1(i))
		///	AList2.Add(Data2(i))
		///	AList3.Add(Data3(i))
		///	Next i
		///
		///	' Insert the objects to a master ArrayList
		///	AData.Insert(0, AList1)
		///	AData.Insert(1, AList2)
		///	AData.Insert(2, AList3)
		///
		///	Dim pieChart As MindFusion.MasterChart.PieChart = new MindFusion.MasterChart.PieChart(PieTypes.Pie2D)
		///
		///	' Set the member properties
		///	pieChart.PieType = PieTypes.Pie3D + PieTypes.Pie3DPout
		///	pieChart.Data = new ArrayList(AData)
		///	' Create the chart
		///	pieChart.CreateChart()
		///	' pieChart.Picture.Draw()
		///	' Dispose the control
		///	pieChart.Dispose()
		///	</code>
		///	</remarks>
		/// <example>
		/// <h4>Full code of the above example</h4>
		/// <code>
		/// // Create arrays
		///	double[] Data1 = {10, 15, 5, 35, 85, 20};
		///	double[] Data2 = {20, 25, 15, 25, 85, 10};
		///	double[] Data3 = {30, 35, 25, 15, 85, 30};
		///
		///	// Create ArrayList objects
		///	ArrayList AList1 = new ArrayList();
		///	ArrayList AList2 = new ArrayList();
		///	ArrayList AList3 = new ArrayList();
		///	ArrayList AData = new ArrayList();
		///
		///	//Fill data to the ArrayList objects
		///	for (int i = 0; i &lt; 6; i++)
		///	{
		///	AList1.Add(Data1[i]);
		///	AList2.Add(Data2[i]);
		///	AList3.Add(Data3[i]);
		///	}
		///
		///	// Insert the objects to a master ArrayList
		///	AData.Insert(0, AList1);
		///	AData.Insert(1, AList2);
		///	AData.Insert(2, AList3);
		///	
		///	PieChart pieChart = new PieChart(PieTypes.Pie2D);
		///	
		///	// Set the member properties
		///	pieChart.PieType = (PieTypes)((int)PieTypes.Pie3D + (int)PieTypes.Pie3DPout);
		///	pieChart.Data = new ArrayList(AData);
		///	// Create the chart
		///	pieChart.CreateChart();
		///	// pieChart.Picture.Draw();
		///	// Dispose the control
		///	pieChart.Dispose();
		/// </code>
		/// </example>
		public IList Data
		{
			get{ return data;}
			set{ data = Utilities.copyToArrayList(value); }
		}	
		
		// performance version of Data
		internal ArrayList getDataArray()
		{
			return data;
		}
		// performance version of Data
		internal void setDataArray(ArrayList newData)
		{
			data = newData;
		}
			
		/// <summary>
		/// Indicates if pie piece pointers are shown.<br></br>
		///	<b>Property: IListOfPiecePointer</b><br></br>
		///	Default value: PiecePointer.Never
		///	</summary>
		public IList PiecePointers
		{
			get{ return piecePointers; }
			set{ piecePointers = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// The list containing divisor for the data presented in the pie.<br></br>
		///	Property: IListOfInt<br></br>
		///	Default value: Double.NaN (no division) <br></br>
		///	<b>Example</b> <br></br>
		///	<code>
		///	pieChart.DivisionCoefs.Add(10);
		///	pieChart.OuterLabelTypes.Add(LabelType.PieData);
		///	</code>
		///	<code>
		///	pieChart.DivisionCoefs.Add(10)
		///	pieChart.OuterLabelTypes.Add(LabelType.PieData)
		///	</code>
		/// </summary>
		public IList DivisionCoefs
		{
			get{ return divisionCoefs; }
			set{ divisionCoefs = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// The list containing the label that are displayed in the division of the pies.<br></br>
		/// Property IListOfString<br></br>
		/// Default value: No labels <br></br>
		/// Note: Division labels are shown if they are not empty. <br></br>
		/// <h4>Example</h4>
		/// <code>
		/// pieChart.DivisionCoefs.Add(100000);
		/// pieChart.DivisionLabels.Add("(in milions)");
		/// </code>
		/// <code>
		/// pieChart.DivisionCoefs.Add(100000)
		/// pieChart.DivisionLabels.Add("(in milions)")
		/// </code>
		/// </summary>
		public IList DivisionLabels
		{
			get{ return divisionLabels; }
			set{ divisionLabels = Utilities.copyToValueList(value); }
		}

		/// <summary>
		///	Types of the outer labels of the pie chart.<br></br>
		///	<b>Property: IListOfLabelType</b><br></br>
		///	Default value: LabelType.Empty
		///	</summary>
		///	<remarks>Determines the outer labels for each pie.
		///	This list is matched with the whole pie, so if, for example you
		///	want to set outer labels type of the fourth pie, you should pass 3
		///	as the first index in the list.</remarks>
		/// <example>
		///	<h4>Example of use</h4>
		///	<code>
		///	pieChart.OuterLabelTypes.Add(LabelType.Percents);
		///	</code> 
		///	<code>
		///	pieChart.OuterLabelTypes.Add(LabelType.Percents)
		///	</code>
		///	<h4>See also</h4>
		/// <see cref="InnerLabelTypes"/>
		/// </example>
		public IList OuterLabelTypes
		{
			get{ return outerLabelTypes; }
			set{ outerLabelTypes = Utilities.copyToValueList(value); }
		}

		/// <summary>
		/// Type of the inner labels in the pie chart.<br></br>
		/// Property IListOfLabelType<br></br>
		///	Default value: LabelType.Empty <br></br>
		///	Determines the inner labels for each pie. This list is matched
		///	with the whole pie, so if, for example you want to set inner
		///	labels type of the fourth pie, you should pass 3 as the first index
		///	in the list.
		///	<h4>Example</h4>
		///	<code>
		///	pieChart.InnerLabelTypes.Add(LabelType.Percents);
		///	</code>
		///	<code>
		///	pieChart.InnerLabelTypes.Add(LabelType.Percents)
		///	</code>
		///	<h4>See also</h4>
		///	<see cref="OuterLabelTypes"/>
		/// </summary>
		public IList InnerLabelTypes
		{
			get{ return innerLabelTypes; }
			set{ innerLabelTypes = Utilities.copyToValueList(value); }
		}		

		/// <summary>
		/// The pie chart type.<br></br>
		///	Property: PieTypes <br></br>
		///	Setting it redraws the chart.
		/// </summary>
		public PieTypes PieType
		{
			get { return pieType;}
			set 
			{  
				// Setting this redraws at once, so the other properties should be set before it.
				this.pieType = value;

				this.DrawChart();
			}
		}

		/// <summary>
		/// The diameter area of the pie charts.<br></br>
		/// Property: float<br></br>
		/// Default value: 100 <br></br>
		///	Note: For proper work, this method should be called
		///	before when the chart is being made. If the chart was drawn before this
		///	method to be called, it should be redrawn.
		/// </summary>
		public float RadiusLength
		{
			get{ return radiusLength; }
			set{ radiusLength = value; }
		}
				
		/// <summary>
		///	Generic text array of string values which can be presented in the inner labels for all pies.<br></br>
		///	<b>Property: IListOfArray</b><br></br>
		///	Default value: No values.<br></br>
		///	This property has meaning only when the following properties are set: InnerLabelTypes = <b>LabelType.CustomText</b> &amp; 
		///	PieType = <b>PieType.Doughnut2DPout</b>, <b>PieType.Doughnut3D</b>, <b>PieType.Doughnut3DPout</b> &amp; 
		///	Data.<br></br>
		///	Note: For proper work, this method should be called
		///	before when the chart is being made. If the chart was drawn before this
		///	method to be called, it should be redrawn.
		/// </summary>
		public IList InnerLabels
		{
			get{ return innerLabels; }
			set{ innerLabels = Utilities.copyToArrayList(value); }
		}

		// performance version of InnerLabels
		internal ArrayList getInnerLabelsArray()
		{
			return innerLabels;
		}
		// performance version of InnerLabels
		internal void setInnerLabelsArray(ArrayList newData)
		{
			innerLabels = newData;
		}
		
		/// <summary>
		///	Generic text array for the outer labels of all pies.<br></br>
		/// <b>Property: IListOfArray</b><br></br>
		/// Note: For proper work, this method should be called
		///	before when the chart is being made. If the chart was drawn before this
		///	method to be called, it should be redrawn.
		/// </summary>
		public IList OuterLabels
		{
			get{ return outerLabels; }
			set{ outerLabels = Utilities.copyToArrayList(value); }
		}		

		// performance version of OuterLabels
		internal ArrayList getOuterLabelsArray()
		{
			return outerLabels;
		}
		// performance version of OuterLabels
		internal void setOuterLabelsArray(ArrayList newData)
		{
			outerLabels = newData;
		}

      /// <overloads>
      /// Calculates the size the chart will happen to take when drawn.
      /// </overloads>
      /// <summary>
      /// Calculates the size the chart will happen to take when drawn.
      /// </summary>
      /// <returns>Size of the entire chart</returns>
      /// <remarks>The method does not return exact value. It tries to 
      /// predict the size needed for the chart to be drawn and it may
      /// exceed the actual size by several pixels.<br></br>
      /// Note: Do not call this method before all necessary properties are set.</remarks>
      /// <example>
      /// <h4>Example of use</h4>
      /// <code>
      ///	PieChart pieChart; 
      ///	// Create and set the PieChart object pieChart
      ///	pieChart = new PieChart(PieTypes.Pie3DPout);
      /// // 
      ///
      ///	float width = 100;
      ///	float height = 50;
      /// pieChart.Width = (int)width;
      ///	pieChart.Height = (int)height;
      ///	SizeF size = pieChart.CalculateSize();
      ///	if (size.Width > width )
      ///	{
      ///	 pieChart.Width = (int)size.Width + 2;
      ///	}
      ///	if (size.Height > height)
      ///	{
      ///	 pieChart.Height = (int)size.Height + 2;
      ///	}
      /// </code>
      /// </example>
      public override SizeF CalculateSize()
      {
         // The size comes from a full draw. Without a Graphics, DrawChart uses a scratch bitmap.
         DrawChart();

         return size;
      }

		/// <summary>
		/// Draws the elements of a Pie chart including the pie chart itself 
		/// and its labels, title, legend etc.
		///	</summary>
		/// <remarks>There are 16 pie chart
		///	combinations. This method handles the right drawing of all types
		///	of pies.</remarks>
		protected override void DrawTheChart()
		{
			//Draw the pie chart itself
			drawPies();

			//Draw the title
			DrawTitleAndSubtitle();

			//Draw all legends
			for (int legInd = 0; legInd < legends.Count; legInd++)
			{
				DrawLegend((Legend)legends[legInd]);
			}

			// Draw the trial string
			
			if (this.ChartSize.Height > 0)
			{
				// The trial text is drawn bottom-left at ChartSize.Height, so it is skipped when
				// there is no height.
				Font font = new Font("Arial", 10, GraphicsUnit.Pixel);

				StringFormat format = new StringFormat();
				format.Alignment = StringAlignment.Near;
				format.LineAlignment = StringAlignment.Far;
				
				System.Drawing.Brush bTextBrush;
				bTextBrush = new System.Drawing.SolidBrush(System.Drawing.Color.Red);

				g.DrawString("MasterChart Trial Version", font, 
					bTextBrush, new System.Drawing.PointF(0, this.ChartSize.Height), format);
			
				bTextBrush.Dispose();

				font.Dispose();
			}

		}

		/// <summary>
		/// Draws the chart.
		/// </summary>
		///<remarks>The larger view of the chart is loaded by calling the
		/// method CreateChart. The <b>DrawChart</b> actually performs the comprehensive drawing operation and draws the chart to
		/// the graphics device context.</remarks>
		/// <remarks>Pie chart render process. <br></br>
		///	There are a few stops we make whenthe drwing of the chart.<br></br>
		///	<ul>
		///	<li><b>First, </b>XData, YData initialization. We check every array element and if some of it is null we create a new empty one.
		///	With this appoach we make every vector to be as long as in the general case it should be like IM - y1 = IM - y2 = ... = IM - yn</li>
		///	<li><b>Second, </b>We copy the values of the Data array to the xData property of the chart.</li>
		///	<li><b>Third - </b>Numeric data validation.</li>
		///	<li><b>Fourth, </b>Control logice check - we should do it because that's the only way to avoid strange looking charts.
		///	Sometimes the user might setup properties that do not match the constructor pie type. For example the user may set some of the XData vectors
		///	as inner labels vectors. But the PieType may be none of 
		///	the constructor options were PieType.Pie2D, PieType.Pie3D, PieType.Doughnut2D, PieType.Doungnut3D. 
		///	We do not skip this stage and we do not omit the contol messages but we try to setup such parameters according to the information we have.
		///	<b>Example: </b>we have a pie chart and the inner labels array consist of two labels. We expect to see as many pies as the size of our
		///	inner labels array is. If there is no PieType.Doughnut2D setup, we suppose we are to create many pies and make the constructor PieChartd Doughnut2D</li>
		///	<li><b>Fifth - </b><b>complee the array with empy entities. </b>There might be a data or outer labels array, that is shorter than the
		///	xData (outer labels array). In this situation we take the maximal size and fill the whole structure</li>
		///	<li><b>Sixth </b> Distribution of the inner components. All the elements of our structure will be grouped around the center and rectangle structures will be
		///	initialized. We have many pies and every one of them might have different Pie3DTension. The problem that might occure is that we take into account onlu
		///	the first Pie3Dtensions of the chart for the whole chart. The same goes for Pie3DThickness<b>Example:</b> We have a chart with six pies.
		///	In Pie3DTension are stored values something like this: PieChart.Pie3DTensions.Add(80);<br></br>
		///	PieChart.Pie3DTensions.Add(60); <br></br>
		///	<br> PieChart.Pie3DTensions.Add(40); <br/>
		///	PieChart.Pie3DTensions.Add(20);</br><br>PieChart.Pie3DTensions.Add(55);<br>PieChart.Pie3DTensions.Add(75);</br></br>
		///	This will result in creating a pie chart where each pie chart's Pie3DThickness will be 80%. The thing is that we may take into account only the first 3Dtension
		///	value for the whole chart. It may happen that the pie chart looks weird in the case of all pies with different 3Dtensions. </li>
		///	<li><b>Seventh, </b>We initialize pie priperties one by one. Every pie has pie data and other properties. Because initially the user give values for one
		///	of the 8 vectors of our structure we had to assign every of those values for the different pies. <br></br>
		///	At first we assign original values from the constructor - PieTypes and Data vector. 
		///	After that we assign the rest of the properties to every pie and every pie's pieces. And of course we skip all unnecessary vectors. If the pies have different labels
		///	for example we shall store them in the vector of every pie and some of them may not have labels. <br></br>
		///	As a result we stor all information into a vector.</li>
		///	<li><b>Eighth, </b>We calculate percents and angles of the separate pieces for every pie. And store percents to every pie element. After that we
		///	deside that we shall keep the percents also. We prefer to compute some of the variables more than one time because we always believe that there might be
		///	some different situations when they shall be useful.</li>
		///	<li><b>Ninth, </b>Calculation of the pie sizes. The aim of the chart is to show dependences between all pies. It's yasual that the most conditional
		///	pie shows the 100% of the all information. That's nice for the user because if he needs information only for a part of the whole chart it is ok and when
		///	he needs to know the relations between the pies it is also ok. In our library a pie's radius is calculated in the percent manner. The pie's radius
		///	will correspond to the percent of the pie's data for large number of data set and the radius will correspond to the RadiusLength property if the data
		///	elements are small and with small quantity (useful for charts making better comparisions)</li>
		///	<li>After that we initialize chart's corner points (Upper left point), (Middle point), (bottom right corner)</li>
		///	<li><b>Tenth, </b>Calculated the pie size</li>
		///	<li><b>Eleventh, </b>Finaly we draw the pie and it's labels</li>
		///	<li><b>In 2D charts </b>we calculate where we should draw and we draw all the points as normal ellipse points representing lines of the chart.</li>
		///	</ul></remarks>
		public override void DrawChart()
		{
			// The two checks below rewrite a Pout flag set without any base pie or doughnut flag.
			// A lone Pie3DPout becomes Pie2D | Pie3DPout, and a lone Doughnut3DPout becomes
			// Pie2D | Doughnut3DPout. Without this, drawPies would match none of its branches
			// and draw nothing.
			bool isCreated = false;
			Bitmap bmp = null;
			//explode exception
			if ((pieType & PieTypes.Pie3DPout) > 0 && (pieType & PieTypes.Pie2D) == 0 && (pieType & PieTypes.Pie3D) == 0 && (pieType & PieTypes.Doughnut2D) == 0 && (pieType & PieTypes.Doughnut3D) == 0)
			{
				pieType = (PieTypes.Pie2D | PieTypes.Pie3DPout);
			}

			if ((pieType & PieTypes.Doughnut3DPout) > 0 && (pieType & PieTypes.Pie2D) == 0 && (pieType & PieTypes.Pie3D) == 0 && (pieType & PieTypes.Doughnut2D) == 0 && (pieType & PieTypes.Doughnut3D) == 0)
			{
				pieType = (PieTypes.Pie2D | PieTypes.Doughnut3DPout);
			}

			InitializePieData();
			
			// Label arrays are swapped for validated copies only while this draw runs, then
			// restored below. This keeps the caller's lists as they were set.
			ArrayList oldLegenLabels = legendLabels;
			ArrayList oldOuterLabels = outerLabels;
			ArrayList oldInnerLabels = innerLabels;

			if (legendLabels.Count > 0)
				legendLabels = validateTextArray(legendLabels);

			if (outerLabels.Count > 0)
				outerLabels = validateTextArray(outerLabels); 

			if (innerLabels.Count > 0)
				innerLabels = validateTextArray(innerLabels); 
			
			// With no target Graphics, measuring and drawing go to a throwaway 100x100 bitmap.
			// CalculateSize can then compute a size before the control has painted. Both are
			// disposed and the field is cleared at the end, so a later paint does not draw onto
			// that bitmap.
			if (g == null) 
			{
				bmp = new Bitmap(100,100);
				g = Graphics.FromImage(bmp);
				
				isCreated = true;
			}
			
			// Pens and brushes must exist before CompleteAndParseData, which takes each piece
			// brush from ChBrushes.
			fillPensAndBrushes();
			CompleteAndParseData();
			
			// Radii are set after the pies are built, because calculateRadiuses reads pies and
			// each pie's PieData.
			calculateRadiuses();

			// Title height has to be known first, since the pies start 5 pixels below it.
			titleAndSubtitleSize = pieMeasurer.CalculateTitleAndSubtitleSize();
			pieMeasurer.calculateEntireChartSize(ref size,
				new PointF(5 + topLeftPosition.X,
				titleAndSubtitleSize.Height + topLeftPosition.Y + 5));

			// Adds a 5 pixel margin on each side. The title then sets the minimum width, and its
			// height is added on top.
			size.Width += 10;
			size.Height += 10;

			if (titleAndSubtitleSize.Width + 10 > size.Width)
			{
				size.Width = titleAndSubtitleSize.Width + 10;
			}
			size.Height += titleAndSubtitleSize.Height;

			// Draw the background
			if (backgroundBrush != null)
			{
				RectangleF outline = 
					new RectangleF(TopLeftPosition, size);
				System.Drawing.Brush bGenBrush = backgroundBrush.CreateGdiBrush(outline);
				g.FillRectangle(bGenBrush, outline);
				bGenBrush.Dispose();
			}

			DrawTheChart();

			outerLabels = oldOuterLabels;
			innerLabels=oldInnerLabels;
			legendLabels = oldLegenLabels;

			if (isCreated)
			{
				g.Dispose();
				g = null;
				bmp.Dispose();
			}
		}

		/// <summary>
		/// Removes the pies' data and labels and draws the chart without them: the title alone.
		/// </summary>
		public override void ClearData()
		{
			data.Clear();
			xData.Clear();
			yData.Clear();
			innerLabels.Clear();
			outerLabels.Clear();
			divisionLabels.Clear();
			legendLabels.Clear();
			DrawChart();
		}

		#endregion
		#region Member methods and properties
		/// <summary>
		/// Clears what a draw builds: the pies, the legends and the size.
		/// </summary>
		private void InitializePieData()
		{
			pies = new ArrayList(1);
			legends = new ArrayList(1);
			size = SizeF.Empty;
		}

		private void validateNumericalData()
		{
			ArrayList values;
			
			// Each removal steps the index back, so a second null in a row is removed too.
			for (int XPointer = 0; XPointer < xData.Count; XPointer++)
			{
				if (xData[XPointer] == null)
				{
					xData.RemoveAt(XPointer--);
				}
			}

			// change the type of elements of data to double
			for (int XPointer = 0; XPointer < xData.Count; XPointer++)
			{				
				values = (ArrayList)xData[XPointer];

				for (int PtrValues = 0; PtrValues < values.Count; PtrValues++)
				{
					values[PtrValues] = System.Double.Parse(values[PtrValues].ToString());
				}

				xData[XPointer] = values;
			}

			for (int i = 0; i < data.Count; i++)
			{
				if (data[i] == null)
				{
					data.RemoveAt(i--);
				}
			}
			// change the type of elements of data to double
			for (int row = 0; row < data.Count; row++)
			{				
				values =(ArrayList)data[row];

				for (int rowPtr = 0; rowPtr < values.Count; rowPtr++)
				{
					values[rowPtr] = System.Double.Parse(values[rowPtr].ToString());
				}

				data[row] = values;
			}

			for (int i = 0; i < yData.Count; i++)
			{
				if (yData[i] == null)
				{
					yData.RemoveAt(i--);
				}
			}

			// change the type of elements of data to double
			for (int row = 0; row < yData.Count; row++)
			{				
				values =(ArrayList)yData[row];

				for (int rowPtr = 0; rowPtr < values.Count; rowPtr++)
				{
					values[rowPtr] = System.Double.Parse(values[rowPtr].ToString());
				}

				yData[row] = values;
			}

			for (int i = 0; i < pie3DTensions.Count; i++)
			{
				// Int16.Parse throws on values outside -32768 to 32767 or on non-numeric text.
				int int16Value = Int16.Parse(pie3DTensions[i].ToString());		    
				pie3DTensions[i] = int16Value;
			}

			for (int i = 0; i < pieceOutIndexes.Count; i++)
			{
				int int16Value = Int16.Parse(pieceOutIndexes[i].ToString());		    
				pieceOutIndexes[i] = int16Value;
			}

			for (int i = 0; i < pieceOutPercents.Count; i++)
			{
				int int16Value = Int16.Parse(pieceOutPercents[i].ToString());		    
				pieceOutPercents[i] = int16Value;
			}

			for (int i = 0; i < this.pieceOut.Count; i++)
			{
				// Entries that are not PieceOut values, such as plain ints, are replaced with
				// PieceOut.None.
				if (this.pieceOut[i].GetType() != Type.GetType("MindFusion.MasterChart.PieceOut"))
				{
					this.pieceOut[i] = MindFusion.MasterChart.PieceOut.None;
				}
			}

			for (int i = 0; i < pie3DThicknesses.Count; i++)
			{
				pie3DThicknesses[i] = (float)System.Double.Parse(pie3DThicknesses[i].ToString());
			}

			for (int i = 0; i < innerLabelPosition.Count; i++)
			{
				int int16Value = Int16.Parse(innerLabelPosition[i].ToString());
				// Inner label position is clamped to the range 0 to 100 percent.
				if(int16Value < 0) int16Value = 0;
				if(int16Value > 100) int16Value = 100;
				innerLabelPosition[i] = int16Value;
			}

			for (int i = 0; i < divisionCoefs.Count; i++)
			{
				divisionCoefs[i] = System.Double.Parse(divisionCoefs[i].ToString());
			}
		}
		private void prepareLegend()
		{			
			for (int i = 0; i < legendLabels.Count; i++)
			{
				ArrayList list = (ArrayList)legendLabels[i];

				Legend leg = new Legend();
				leg.InitalizeLegendData(); 

				leg.Labels = list;
				legends.Add(leg);
			}
			
			// Adds a default legend for each data row that has no legend label list.
			for (int i = legends.Count; i < xData.Count; i++)
			{
				Legend leg = new Legend();
				leg.InitalizeLegendData(); 
				legends.Add(leg);
			}
		}
		private void checkSettings()
		{
			int count = outerLabelTypes.Count;

			#region count correction

			// count is the largest of the per-pie lists, so every setting list is padded below to
			// one entry per pie.
			if (xData.Count > count)
				count = xData.Count;

			if (innerLabels.Count > count)
				count = innerLabels.Count;

			if (outerLabels.Count > count)
				count = outerLabels.Count;
			#endregion

			#region control contradictions

			// A chart that is not a group shows only the first data row, and the rest are dropped.
			if ((pieType & PieTypes.Group) == 0 && (pieType & PieTypes.ProportionalGroup) == 0 && xData.Count > 0)
			{
				ArrayList array = (ArrayList)xData[0];


				xData.Clear();	

				xData.Add(array);
				count = 1;
			}




			#endregion

			// Padding defaults: no divisor, no division label, no exploded piece (-1), 20 percent
			// explode, inner labels at 50 percent, thickness 20, tension 30.
			for (int i = divisionCoefs.Count; i < count; i++)
			{
				divisionCoefs.Add(Double.NaN);
			}

			for (int i = divisionLabels.Count; i < count; i++)
			{				
				divisionLabels.Add("");				
			}

			for (int i = pieceOutIndexes.Count; i < count; i++)
			{
				pieceOutIndexes.Add(-1);
			}

			for (int i = pieceOutPercents.Count; i < count; i++)
			{
				pieceOutPercents.Add(20);
			}

			for (int i = pieceOut.Count; i < count; i++)
			{
				pieceOut.Add(MindFusion.MasterChart.PieceOut.None);
			}

			for (int i = outerLabelTypes.Count; i < count; i++)
			{
				outerLabelTypes.Add(LabelType.Empty);
			}
			
			for (int i = innerLabelTypes.Count; i < count; i++)
			{
				innerLabelTypes.Add(LabelType.Empty);
			}

			for (int i = innerLabelPosition.Count; i < count; i++)
			{
				innerLabelPosition.Add(50);
			}

			for (int i = piecePointers.Count; i < count; i++)
			{
				piecePointers.Add(PiecePointer.Never);
			}

			for (int i = pie3DThicknesses.Count;  i < count; i++)
			{
				pie3DThicknesses.Add((float) 20);
			}

			for (int i = pie3DTensions.Count; i < count; i++)
			{
				pie3DTensions.Add(30);
			}

			#region float the x data array

			// xData also gets an empty row for each extra label set, so each one yields a pie,
			// even with no pieces.
			for (int i = xData.Count; i < count; i++)
			{
				xData.Add(new ArrayList(1));
			}
			#endregion


		}

        /// <summary>
		/// Manages the xData array, data and yData.
		///	</summary>
		///	<remarks>With this approach we make every vector to be as long as in the general case it
		///	should be like <br></br><br>IM - y1 = IM - y2 = ... = IM - yn</br><br></br>In the case we have a data array different by
		///	size from the output arrays they are matched together in the following sequence
		///	- xData, data and yData.<br></br>
		///	For example - in the case we call pied chart with a pie type Pie2DGroup and the user sets the Data array and the
		///	YData array we prefer Data array. But we also check what happens when
		///	Data array is too short. In that case we check the YData array. We prefer Data array because it's strange to have
		///	both xYData and xData used.<br></br>
		///	Another issue might be the problem of Data array set by the user and the xData vector.
		///	In that case we try xYData to complete Data array if it's neof. In the worst case)only in the case with PieTypes.Group we can use the XPointer 
		///	to complete the Data array if its too short</remarks> 
		protected override void CompleteAndParseData()
		{
			// Data takes priority whenever it has any rows. YData is used only when both Data and
			// XData are empty.
			if ((xData.Count == 0 && data.Count > 0) || (data.Count > 0))
			{
				// This is a shallow clone. The row lists are shared with data, and
				// validateNumericalData below converts them to double in place.
				xData = (ArrayList)data.Clone();
			}
			else if (xData.Count == 0 && this.yData.Count > 0)
			{
				xData = (ArrayList)this.yData.Clone();
			}
			
			// Validation must run before checkSettings, which counts xData after null rows are
			// removed and after the single-pie trimming.
			validateNumericalData();
			#region setup the array we need
			//setup the outer labels array
			PieChart.PiePiece tempPiePiece;

			this.checkSettings();
			this.prepareLegend();
			#endregion

			for (int pieCount = 0; pieCount < xData.Count; pieCount++)
			{	
				PieChart.Pie tempPie = new Pie();
				tempPie.initializePie();
				
				#region copy BASIC data in pie structure
				if (pieCount < xData.Count)
				{
					if (xData[pieCount] != null)
						tempPie.PieData = (ArrayList)xData[pieCount];
					else
						tempPie.PieData = new ArrayList(1);
				}
				else
				{
					tempPie.PieData = new ArrayList(1);
				}
				
				tempPie.PieOuterLabelType = (LabelType)outerLabelTypes[pieCount];
				tempPie.PieInnerLabelType = (LabelType)innerLabelTypes[pieCount];
				tempPie.PieInnerLabelPosition = (int)innerLabelPosition[pieCount];
				tempPie.PieDivisionCoef = (double)divisionCoefs[pieCount];
				tempPie.PieDivisionLabel = divisionLabels[pieCount].ToString();
				tempPie.PiePiecePointer = (PiecePointer)piecePointers[pieCount];
				tempPie.Pie3DTension = (int)pie3DTensions[pieCount];
				tempPie.Pie3DThickness = (float)pie3DThicknesses[pieCount];
				tempPie.PieceOutPercent = (int)pieceOutPercents[pieCount];
				tempPie.PieceOutIndex = (int)pieceOutIndexes[pieCount];
				tempPie.PieceOut = (PieceOut)this.pieceOut[pieCount];
				int startIndex = 0;
				#endregion

				#region copy labels
				if (pieCount < outerLabels.Count)
				{
					if (outerLabels[pieCount] != null)
						tempPie.PieOuterLabels = (ArrayList)outerLabels[pieCount];
				}

				if (pieCount < innerLabels.Count)
				{
					if (innerLabels[pieCount] != null)
						tempPie.PieInnerLabels = (ArrayList)innerLabels[pieCount];
				}
				#endregion
			
				#region DATA manipulation

				calculatePieParts(ref tempPie);

				//one pie chart
				//create the pieces of the pie
				int QntPieParts = tempPie.PieSegmentPercents.Count;
				tempPie.PiePieces = new ArrayList(QntPieParts);

				#region create a single pie
				//create every segment of the pie
				for (int PartCount = 0; PartCount < QntPieParts; PartCount++)
				{
					tempPiePiece = new PiePiece();
					tempPiePiece.InitializePiePiece();

					// Brushes wrap around. Piece index 7 with 5 brushes uses brush 2.
					if (startIndex == ChBrushes.Count)
					{
						startIndex = 0;
					}
					if (multiColored)
					{
						tempPiePiece.PieceBrush = ChBrushes[startIndex];
					}
					else
					{
						tempPiePiece.PieceBrush = ChBrushes[0];
					}

					if (PartCount < tempPie.PieSegmentPercents.Count)
					{
						// PieSegmentPercents holds fractions from 0 to 1, so 0.25 gives 90
						// degrees.
						tempPiePiece.Angle = 360 * (double)tempPie.PieSegmentPercents[PartCount];
					}
					else
					{
						tempPiePiece.Angle = 0;
					}

					// With PieceOut.All every piece is marked out, whatever PieceOutIndex holds.
					// The default index of -1 matches no piece.
					if (tempPie.PieceOutIndex == PartCount || tempPie.PieceOut == MindFusion.MasterChart.PieceOut.All)
					{
						tempPiePiece.PieceOut = true;
					}

					tempPie.PiePieces.Add(tempPiePiece);

					startIndex++;
				}
				#endregion

				
				#region complete arrays and text
				//setup the labels, text and size of every piece
				if (tempPie.PieData.Count < QntPieParts)
				{
					// Pads missing values with zero so every piece has a value to label.
					for (int index = tempPie.PieData.Count; index < QntPieParts; index++)
					{
						tempPie.PieData.Add((double)0);
					}
				}

				for (int index = 0; index < QntPieParts; index++)
				{
					tempPie.PieData[index] = Double.Parse(tempPie.PieData[index].ToString());
				}

				switch (tempPie.PieOuterLabelType)
				{
					case LabelType.CustomText:						
						for (int index = tempPie.PieOuterLabels.Count; index < QntPieParts; index++)
						{
							tempPie.PieOuterLabels.Add("");
						}

						for (int index = 0; index < QntPieParts; index++)
						{
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];
							tempPiePiece.OuterLabel = tempPie.PieOuterLabels[index].ToString();
							tempPie.PiePieces[index] = tempPiePiece;
						}

						break;
					case LabelType.Empty:						
						// Leader pointers are switched off for empty outer labels, so no lines
						// lead to blank text.
						tempPie.PiePiecePointer = PiecePointer.Never;

						for (int index = 0; index < QntPieParts; index++)
						{
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];
							tempPiePiece.OuterLabel = "";
							tempPie.PiePieces[index] = tempPiePiece;
						}
						break;
					case LabelType.PieData:				
						for (int index = 0; index < tempPie.PieData.Count; index++)
						{			
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];

							if (Double.IsNaN(tempPie.PieDivisionCoef))
							{
								tempPiePiece.OuterLabel = formatNumber((double)tempPie.PieData[index], AxisType.XAxis);
							}
							else
							{
								// A divisor of 1 or less leaves the label at its previous value,
								// which is not divided.
								if (tempPie.PieDivisionCoef > 1)								
								{
									tempPiePiece.OuterLabel = 
										formatNumber((double)tempPie.PieData[index]/tempPie.PieDivisionCoef, AxisType.XAxis);
								}
							}

							tempPie.PiePieces[index] = tempPiePiece;
						}

						break;
					case LabelType.Percents:

						for (int index = 0; index < QntPieParts; index++)
						{
							if (tempPie.PieSegmentPercents.Count >= index &&
								tempPie.PieSegmentPercents.Count > 0)
							{
								//update segment percents						
								double tempPer = (double)tempPie.PieSegmentPercents[index];
								tempPiePiece = (PiePiece)tempPie.PiePieces[index];
								// "P2" formats the fraction as a percent, so 0.125 becomes "12.50
								// %", following the current culture.
								tempPiePiece.OuterLabel = tempPer.ToString("P2");
								tempPie.PiePieces[index] = tempPiePiece;
							}
						}
						break;
					default:
						break;
				}

				switch (tempPie.PieInnerLabelType)
				{
					case LabelType.CustomText:
						for (int index = tempPie.PieInnerLabels.Count; index < QntPieParts; index++)
						{
							tempPie.PieInnerLabels.Add("");
						}

						for (int index = 0; index < tempPie.PiePieces.Count; index++)
						{
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];
							tempPiePiece.InnerLabel = tempPie.PieInnerLabels[index].ToString();
							tempPie.PiePieces[index] = tempPiePiece;
						}
						break;
					case LabelType.Empty:
						for (int index = 0; index < QntPieParts; index++)
						{
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];
							tempPiePiece.InnerLabel = "";
							tempPie.PiePieces[index] = tempPiePiece;
						}
						break;
					case LabelType.PieData:
						for (int index = 0; index < tempPie.PieData.Count; index++)
						{
							tempPiePiece = (PiePiece)tempPie.PiePieces[index];

							if ( Double.IsNaN(tempPie.PieDivisionCoef) )
							{
								tempPiePiece.InnerLabel = formatNumber((double)tempPie.PieData[index], AxisType.XAxis);
							}
							else
							{
								if	( tempPie.PieDivisionCoef > 1)
								{
									tempPiePiece.InnerLabel  = 
										formatNumber( (double)tempPie.PieData[index]/tempPie.PieDivisionCoef, AxisType.XAxis);
								}
							}
							
							tempPie.PiePieces[index] = tempPiePiece;
						}

						break;
					case LabelType.Percents:		

						for (int index = 0; index < tempPie.PieSegmentPercents.Count; index++)
						{
							if ((tempPie.PieSegmentPercents.Count >= index - 1) && (tempPie.PieSegmentPercents.Count > 0))
							{
								//update segment percents						
								double tempPer = (double)tempPie.PieSegmentPercents[index];
								tempPiePiece = (PiePiece)tempPie.PiePieces[index];
								tempPiePiece.InnerLabel = tempPer.ToString("P2");
								tempPie.PiePieces[index] = tempPiePiece;
							}
						}
						break;
					default:
						break;
				}
				#endregion
				pies.Add(tempPie);
				#endregion
			}
		}
		private void drawPieCenters()
		{
			PiePiece tempPiePiece;
			double piecesStartAngle;
			float pieRadius;
			float radiusRatio;
			Pie tempPie = new Pie();

			tempPie.initializePie();
			for (int PieCount = 0; PieCount < pies.Count; PieCount++)
			{
				tempPie = (Pie)pies[PieCount];

				piecesStartAngle = 0;

				// PieRadius is a radius. The bounding rectangle needs the diameter.
				pieRadius = tempPie.PieRadius * 2;
				//the actual rectangle - ellipsoid
				radiusRatio	 = tempPie.PieRadius;

				// In 3D the ellipse height is shrunk by the tension percent. With radius 100 and
				// tension 30 the height is 140 instead of 200.
				if (((int)pieType & System.Convert.ToInt32( PieTypes.Pie3D)) > 0)
				{
					radiusRatio = radiusRatio * ((100 - tempPie.Pie3DTension)/(float)100);
				}

				radiusRatio = radiusRatio * 2;


				System.Drawing.Pen bAxisPen;
				bAxisPen = axisPen.CreateGdiPen();

				RectangleF CParent = new RectangleF(tempPie.PieLeftCorner, new SizeF(pieRadius, radiusRatio));
				
				if (tempPie.PieDivisionLabel.Length > 0)
				{					
					System.Drawing.Brush bLabelBrush;
					bLabelBrush = LabelBrush.CreateGdiBrush(CParent);


					g.DrawString(tempPie.PieDivisionLabel, labelFont, 
						bLabelBrush, tempPie.PieDivLabelPosition);
					bLabelBrush.Dispose(); 
				}

				#region create pies
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];

					System.Drawing.Brush bBrush;
					bBrush = tempPiePiece.PieceBrush.CreateGdiBrush(CParent);
						
					if (tempPiePiece.PieceOut == true)
					{
						// An exploded piece is drawn under a temporary translation by its offset.
						// Restore keeps later pieces unshifted.
						GraphicsState gs = g.Save();
						g.TranslateTransform(tempPiePiece.pieceX, tempPiePiece.pieceY);
						g.FillPie(bBrush, CParent.X, CParent.Y, pieRadius, radiusRatio, 
							(float)piecesStartAngle, (float)tempPiePiece.Angle);

						g.DrawPie( bAxisPen, CParent, (float)piecesStartAngle, (float)tempPiePiece.Angle);
						g.Restore(gs);
					}
					else
					{
						g.FillPie(bBrush, CParent.X, CParent.Y, pieRadius, radiusRatio, 
							(float)piecesStartAngle, (float)tempPiePiece.Angle);
						g.DrawPie( bAxisPen, CParent, 
							(float)piecesStartAngle, (float)tempPiePiece.Angle);
					}
					
					
					// Pieces are laid end to end clockwise from 0 degrees, so their angles must
					// add to 360 for the pie to close.
					piecesStartAngle = piecesStartAngle + tempPiePiece.Angle;
					
					if (tempPiePiece.Line)
					{
						g.DrawLine(bAxisPen, tempPiePiece.StartPoint, tempPiePiece.MiddlePoint);
						g.DrawLine(bAxisPen, tempPiePiece.MiddlePoint, tempPiePiece.EndPoint);
					}

					bBrush.Dispose();
				}

				bAxisPen.Dispose();	
				#endregion

				#region label the pieces
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];

					// Inner labels always use LabelBrush. Only outer labels take the piece color
					// when multiColoredText is set.
					System.Drawing.Brush bLabelBrush = LabelBrush.CreateGdiBrush(ChartRect);					

					g.DrawString(tempPiePiece.InnerLabel, labelFont, 
						bLabelBrush, tempPiePiece.InnerLabelPoint, tempPiePiece.InnerDrawFormat);

					bLabelBrush.Dispose();

					if (multiColoredText)
					{
						 bLabelBrush = tempPiePiece.PieceBrush.CreateGdiBrush(ChartRect);
					}
					else
					{
						 bLabelBrush = LabelBrush.CreateGdiBrush(ChartRect);
					}
					
					g.DrawString(tempPiePiece.OuterLabel, labelFont, 
						bLabelBrush, tempPiePiece.EndPoint, tempPiePiece.OutterDrawFormat);

					bLabelBrush.Dispose();
				}
				#endregion
			}
		}
		private void drawDoughnutCenters()
		{
			PiePiece tempPiePiece;

			double piecesStartAngle;
			float pieRadius;
			float radiusRatio;
			// This stays 1 for 2D doughnuts, so the ellipse height equals its width.
			float addedParameter = 1;
						
			//draw pies
			for (int PieCount = 0; PieCount < pies.Count; PieCount++)
			{
				Pie tempPie = (Pie)pies[PieCount];

				piecesStartAngle = 0;

				pieRadius = tempPie.PieRadius * 2;
				//the actual rectangle - ellipsoid
				
				radiusRatio	= tempPie.PieRadius;

				if (((int)pieType & System.Convert.ToInt32( PieTypes.Doughnut3D)) > 0)
				{
					addedParameter = ((100 - tempPie.Pie3DTension)/(float)100);
				}

				radiusRatio = radiusRatio * addedParameter;

				//we need radius so we take it and we multiply it by 2
				radiusRatio = radiusRatio * 2;

				#region fill the brushes and transit through the library ones
				RectangleF CParent = new RectangleF(tempPie.PieLeftCorner, 
					new SizeF(pieRadius, radiusRatio));

				//create all pieces of the pie
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];
					
					//we draw the outer circle structure
					GraphicsPath outerCircle = new GraphicsPath();

					outerCircle.StartFigure();
					// The hole is an arc of half size, inset by a quarter of the diameter. The
					// path is reversed and joined to the outer arc, which leaves a ring segment.
					outerCircle.AddArc(tempPie.PieLeftCorner.X + tempPie.PieRadius/2,
						tempPie.PieLeftCorner.Y + (tempPie.PieRadius/2)*addedParameter,
						pieRadius/2, radiusRatio/2, (float)piecesStartAngle, (float)tempPiePiece.Angle);

					outerCircle.Reverse();
					//we draw the inner circle structure
					outerCircle.AddArc(CParent, (float)piecesStartAngle, (float)tempPiePiece.Angle);

					outerCircle.CloseFigure();

					System.Drawing.Brush bBrush = tempPiePiece.PieceBrush.CreateGdiBrush(CParent);
					System.Drawing.Pen bAxisPen = axisPen.CreateGdiPen();

					if (tempPiePiece.PieceOut == true)
					{
						GraphicsState gs = g.Save();
						g.TranslateTransform(tempPiePiece.pieceX, tempPiePiece.pieceY);
						g.FillPath(bBrush, outerCircle);
						bBrush.Dispose();
						g.DrawPath(bAxisPen, outerCircle);
						outerCircle.Dispose();

						g.Restore(gs);
					}
					else
					{
						g.FillPath(bBrush, outerCircle);
						bBrush.Dispose();
						g.DrawPath(bAxisPen, outerCircle);
						outerCircle.Dispose();
					}

					piecesStartAngle = piecesStartAngle + tempPiePiece.Angle;
					
					if (tempPiePiece.Line)
					{
						g.DrawLine(bAxisPen, tempPiePiece.StartPoint, 
							tempPiePiece.MiddlePoint);
						g.DrawLine(bAxisPen, tempPiePiece.MiddlePoint, 
							tempPiePiece.EndPoint);
					}

					bAxisPen.Dispose();	
				}
				#endregion

				#region label the pieces
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];

					System.Drawing.Brush bLabelBrush = 
						LabelBrush.CreateGdiBrush(ChartRect);					

					g.DrawString(tempPiePiece.InnerLabel, labelFont, 
						bLabelBrush, tempPiePiece.InnerLabelPoint, 
						tempPiePiece.InnerDrawFormat);

					bLabelBrush.Dispose();

					if (multiColoredText)
					{
						bLabelBrush = tempPiePiece.PieceBrush.CreateGdiBrush(ChartRect);
					}
					else
					{
						bLabelBrush = LabelBrush.CreateGdiBrush(ChartRect);
					}
					
					g.DrawString(tempPiePiece.OuterLabel, labelFont, 
						bLabelBrush, tempPiePiece.EndPoint, 
						tempPiePiece.OutterDrawFormat);
					
					bLabelBrush.Dispose();
				}
				#endregion
				
			}
		}

		/// <summary>
		/// Decides what kind of pie has to be drawn.
		/// </summary>
		///	<remarks>This method tries to check whether the pie has to be pie chart or 
		///	pie chart with details.</remarks>
		private void drawPies()
		{		
			// For 3D pies the side walls are drawn first, and the tops are drawn over them later
			// by drawPieCenters.
			if (((int)pieType & (int)PieTypes.Pie3D)>0)
			{
				draw3DPiePiecesOut();
				draw3DPiePart();
			}

			// For 3D doughnuts the walls are drawn first, then the flat tops by
			// drawDoughnutCenters.
			if (((int)pieType & (int)PieTypes.Doughnut3D)>0)
			{	
				draw3DDoughnutPiecesOut();
				draw3DDoughnutPart();
				draw3DPiePart();
			}

			if (((int)pieType & (int)PieTypes.Pie3D)>0 || ((int)pieType & (int)PieTypes.Pie2D)>0)
			{
				drawPieCenters();
			}

			if (((int)pieType & (int)PieTypes.Doughnut2D)>0 || ((int)pieType & (int)PieTypes.Doughnut3D)>0)
			{
				drawDoughnutCenters();				
			}

		}

		//draw the cut faces that the pieces out of a 3d pie show
		private void draw3DPiePiecesOut()
		{
			draw3DPiecesOut(0);
		}

		//draw the cut faces that the pieces out of a 3d doughnut show, from the hole to the rim
		private void draw3DDoughnutPiecesOut()
		{
			draw3DPiecesOut(0.5f);
		}

		// holePart is the part of the radius that the hole takes
		private void draw3DPiecesOut(float holePart)
		{
			for (int pieCount = 0; pieCount < pies.Count; pieCount++)
			{
				Pie tempPie = (Pie)pies[pieCount];
				int count = tempPie.PiePieces.Count;
				PiePiece tempPiePiece;

				// The gap beside a piece out shows the cut faces of the piece and of its
				// neighbours. The walls and tops drawn later cover the ones turned away.
				for (int pieceCount = 0; pieceCount < count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];
					tempPiePiece.shadowOutDrawn = tempPiePiece.PieceOut ||
						((PiePiece)tempPie.PiePieces[(pieceCount + count - 1) % count]).PieceOut ||
						((PiePiece)tempPie.PiePieces[(pieceCount + 1) % count]).PieceOut;
					tempPie.PiePieces[pieceCount] = tempPiePiece;
				}

				RectangleF CParent = new RectangleF(tempPie.PieLeftCorner, new SizeF(tempPie.PieRadius * 2,
					tempPie.PieRadius * 2 * ((100 - tempPie.Pie3DTension) / (float)100)));
				RectangleF hole = CParent;
				hole.Inflate(-CParent.Width * (1 - holePart) / 2, -CParent.Height * (1 - holePart) / 2);

				double piecesStartAngle = 0;
				for (int pieceCount = 0; pieceCount < count; pieceCount++)
				{
					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];

					if (tempPiePiece.shadowOutDrawn)
					{
						RectangleF outline = new RectangleF(CParent.Location,
							new SizeF(CParent.Width, CParent.Height + tempPie.Pie3DThickness));
						System.Drawing.Brush bBrush = tempPiePiece.PieceBrush.CreateGdiBrush(outline);
						System.Drawing.Brush blackBrush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Black));
						System.Drawing.Pen bAxisPen = axisPen.CreateGdiPen();

						GraphicsState gs = g.Save();
						g.TranslateTransform(tempPiePiece.pieceX, tempPiePiece.pieceY);

						// one face where the piece starts and one where it ends
						for (int side = 0; side < 2; side++)
						{
							double angle = piecesStartAngle + side * tempPiePiece.Angle;
							PointF inner = PieChartMeasurer.pointOnEllipse(hole, angle);
							PointF outer = PieChartMeasurer.pointOnEllipse(CParent, angle);
							PointF[] face = new PointF[] { inner, outer,
								new PointF(outer.X, outer.Y + tempPie.Pie3DThickness),
								new PointF(inner.X, inner.Y + tempPie.Pie3DThickness) };

							g.FillPolygon(bBrush, face);
							g.FillPolygon(blackBrush, face);
							g.DrawPolygon(bAxisPen, face);
						}
						g.Restore(gs);

						blackBrush.Dispose();
						bBrush.Dispose();
						bAxisPen.Dispose();
					}

					piecesStartAngle = piecesStartAngle + tempPiePiece.Angle;
				}
			}
		}

		//draw a 3d pie
		private void draw3DPiePart()
		{
			Pie tempPie = new Pie();

			tempPie.initializePie();

			double hiddenAngle =  0;

			double piecesStartAngle = 0;

			float pieRadius = 0;
			float radiusRatio2 = 0;

			
			PiePiece tempPiePiece;

			for (int pieCount = 0; pieCount < pies.Count; pieCount++)
			{
				tempPie = (Pie)pies[pieCount];
				
				//pie angle start
				piecesStartAngle = 0;
				//PieRadius holds radiuse and we need diameter
				pieRadius = tempPie.PieRadius*2;
				
				// Ellipse height uses the same tension squash as the top face, so the walls line
				// up with it.
				radiusRatio2 = tempPie.PieRadius*((100 - tempPie.Pie3DTension)/(float)100);
				//the parent structure

				radiusRatio2 = radiusRatio2 * 2;
				
				//create pies
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					RectangleF CParent = new RectangleF(tempPie.PieLeftCorner,
						new SizeF(pieRadius, radiusRatio2));

					tempPiePiece = (PiePiece)tempPie.PiePieces[pieceCount];

					
					hiddenAngle = 0;

					// Only pieces starting in the front half, from 0 to 180 degrees, get a visible
					// wall. Any part past 180 is cut off by hiddenAngle.
					if (piecesStartAngle <= 180 || pieceCount==0)
					{
						if ((piecesStartAngle + tempPiePiece.Angle) > 180)
						{
							// With a start of 150 and a sweep of 60, hiddenAngle is 30, so the wall
							// covers only 150 to 180.
							hiddenAngle = piecesStartAngle + tempPiePiece.Angle - 180;
						}

						GraphicsPath outerCircle = new GraphicsPath();

						outerCircle.StartFigure();
						
						outerCircle.AddArc(CParent, (float)piecesStartAngle, (float)(tempPiePiece.Angle - hiddenAngle));


						outerCircle.Reverse();

						//draw thickness
						if (outerCircle.PathData.Points.Length > 0)
						{
							// A vertical edge of Pie3DThickness joins the top arc to the lower
							// arc, which closes the side face.
							outerCircle.AddLine(outerCircle.GetLastPoint().X, 
								outerCircle.GetLastPoint().Y,
								outerCircle.GetLastPoint().X,
								outerCircle.GetLastPoint().Y + tempPie.Pie3DThickness);
						}
						//we draw the outer circle structure
						outerCircle.AddArc(tempPie.PieLeftCorner.X, 
							tempPie.PieLeftCorner.Y + tempPie.Pie3DThickness,
							pieRadius, radiusRatio2, (float)piecesStartAngle,
							(float)(tempPiePiece.Angle - hiddenAngle));
				
						outerCircle.CloseFigure();

						CParent.Height += tempPie.Pie3DThickness;
						System.Drawing.Brush bBrush = tempPiePiece.PieceBrush.CreateGdiBrush(CParent);

                        //create another shade over it
                        System.Drawing.Brush blackBrush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Black));

                        System.Drawing.Pen bAxisPen = axisPen.CreateGdiPen();

                        if (tempPiePiece.PieceOut)
                        {
                            GraphicsState gs = g.Save();
                            g.TranslateTransform(tempPiePiece.pieceX, tempPiePiece.pieceY);
                            g.FillPath(bBrush, outerCircle);
                            g.FillPath(blackBrush, outerCircle);
                            g.DrawPath(bAxisPen, outerCircle);
                            g.Restore(gs);
                        }
                        else
                        {
                            g.FillPath(bBrush, outerCircle);
                            g.FillPath(blackBrush, outerCircle);
                            g.DrawPath(bAxisPen, outerCircle);
                        }
                        blackBrush.Dispose();
                        bBrush.Dispose();
                        outerCircle.Dispose();
                        bAxisPen.Dispose();

                        piecesStartAngle = piecesStartAngle + tempPiePiece.Angle;
					}
				}
			}
        }

		//draw 4 graphic parts for 3d doughnut
		private void draw3DDoughnutPart()
		{
			Pie tempPie = new Pie();
			tempPie.initializePie();

			double deltaX =  0;

			double startAngle = 0;
		
			double radiusRatio;
			float pieRadius = 0;
			float radiusRatio2 = 0;
			
			PiePiece piece;

			for (int pie = 0; pie < pies.Count; pie++)
			{
				tempPie = (Pie)pies[pie];
				
				startAngle = 0;

				pieRadius = tempPie.PieRadius;
				radiusRatio = tempPie.PieRadius;
				radiusRatio *= (100 - tempPie.Pie3DTension);
				radiusRatio /= 100;
				radiusRatio2 = (float)radiusRatio;

				//the actial rectangle - ellipsoid
				//create pies
				for (int pieceCount = 0; pieceCount < tempPie.PiePieces.Count; pieceCount++)
				{
					RectangleF CParent = new RectangleF(new PointF(tempPie.PieLeftCorner.X + pieRadius/2,tempPie.PieLeftCorner.Y  + radiusRatio2/2),
						new SizeF(pieRadius, radiusRatio2));
					
					piece = (PiePiece)tempPie.PiePieces[pieceCount];

					deltaX = 0;

					//we need CParent structure which is 2*pieRadiusyand 2*pieRadius. The existing one holds pieRadius and radiusRatio
					if (startAngle + piece.Angle >= 180)
					{
						//point from which the drawing starts
						if (startAngle + piece.Angle > 180 && startAngle < 180)
						{
							// With a start of 150 and a sweep of 60, deltaX is 30, and the wall is
							// drawn from 180 for 30 degrees.
							deltaX = 180 - startAngle;
							startAngle = 180;
						} 
						else 
						{
							deltaX = 0;
						}

						GraphicsPath outerCircle = new GraphicsPath();

						outerCircle.StartFigure();
						outerCircle.AddArc(CParent, (float)startAngle, (float)(piece.Angle - deltaX));
						
						outerCircle.Reverse();

						//draw thickness
						if (outerCircle.PathData.Points.Length > 0)
						{
							outerCircle.AddLine(outerCircle.GetLastPoint().X, outerCircle.GetLastPoint().Y,
								outerCircle.GetLastPoint().X,
								outerCircle.GetLastPoint().Y + tempPie.Pie3DThickness);
						}
						//we draw the outer circle structure
						outerCircle.AddArc(tempPie.PieLeftCorner.X + pieRadius/2, tempPie.PieLeftCorner.Y + radiusRatio2/2 + tempPie.Pie3DThickness,pieRadius,
							radiusRatio2, (float)startAngle, (float)(piece.Angle - deltaX));

						outerCircle.CloseFigure();

						System.Drawing.Brush bBrush = piece.PieceBrush.CreateGdiBrush(CParent);

                        // create a shade for the 3D effect
                        System.Drawing.Brush blackBrush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Black));
                        
                        System.Drawing.Pen bAxisPen = axisPen.CreateGdiPen();

						CParent.Height += tempPie.Pie3DThickness;

						if (piece.PieceOut == true)
						{
							GraphicsState gs = g.Save();
							g.TranslateTransform(piece.pieceX, piece.pieceY);
							g.FillPath(bBrush, outerCircle);
                            g.FillPath(blackBrush, outerCircle);
							g.DrawPath(bAxisPen, outerCircle);
							g.Restore(gs);
						}
						else
						{
							g.FillPath(bBrush, outerCircle);
                            g.FillPath(blackBrush, outerCircle);
							g.DrawPath(bAxisPen, outerCircle);

						}

                        blackBrush.Dispose();
                        bBrush.Dispose();
						outerCircle.Dispose();
						bAxisPen.Dispose();	

						// This undoes the clip shift, so that the next step advances from the
						// piece's real start angle.
						startAngle = startAngle - deltaX;
					}

					startAngle = startAngle + piece.Angle;
				}
			}
		}

		/// <summary>
		///	Calculates the angels.
		/// </summary>
		/// <param name="pie">Retrieves the Pie</param>
		private void calculatePieParts(ref Pie pie)
		{
			double[] percent = new double[pie.PieData.Count];
		
			double total = 0 ;
			double summands;

			// Absolute values are used, so a negative value gives a piece of the same size as its
			// positive.
			foreach (double i in pie.PieData) 
			{
				total += System.Math.Abs(i);
			}


			if (total > 0)
			{
				for (int pieceCount = 0; pieceCount < pie.PieData.Count; pieceCount++)
				{
					summands = (double)pie.PieData[pieceCount];
					percent[pieceCount] =  System.Math.Abs(summands)/total;
				}
			}
			else
			{
				// When all values are 0 the total is 0, and every piece gets fraction 1, a full
				// 360 degrees each. This avoids dividing by zero.
				for (int pieceCount = 0; pieceCount < pie.PieData.Count; pieceCount++)
				{
					percent[pieceCount] = 1;
				}
			}
			
			pie.PieSegmentPercents.AddRange(percent);
		}

		/// <summary>
		/// centers all pies belonging to a proportional pie chart
		/// </summary>
		private void calculateRadiuses()
		{
			// Without ProportionalGroup, every pie has a radius of RadiusLength.
			if (!((pieType & PieTypes.ProportionalGroup) > 0)) 
				// if not a propotional group each pie has R = RadiusLength
				{
				for (int pieNumber = 0; pieNumber < pies.Count; pieNumber++)
				{
					Pie tempPie = (Pie)pies[pieNumber];
					tempPie.PieRadius = this.radiusLength ;
					pies[pieNumber] = tempPie;
				}
				return;
			}
			
			// Bit 32 is tested on its own. If it is unset, a proportional group keeps its old
			// radii.
			if (((int)pieType & (int)PieTypes.ProportionalGroup) > 0)
			{ // if a group of pies
				double[] sumOfPies = new double[pies.Count]; // the sum of the data elements of each pie
				double pieSum = 0; // the sum of the data elements of currently calculated pie
				double totalSum = 0; // the sum of the data elements of all pies
				
				// calculate the totals for each pie 
				for (int pieNumber = 0; pieNumber < pies.Count; pieNumber++)
				{
					ArrayList thisPieData = ((Pie)pies[pieNumber]).PieData;
					
					foreach (double currentElement in thisPieData)
					{
						pieSum+= System.Math.Abs(currentElement);
					}

					sumOfPies[pieNumber] = pieSum;
					totalSum += pieSum;
					pieSum= 0;
				}

				// calculate the Radius for each pie
				for (int pieNumber2 = 0; pieNumber2 < pies.Count; pieNumber2++)
				{
					double proportion;
					proportion = sumOfPies[pieNumber2];
			
					Pie tempPie = (Pie)pies[pieNumber2];
					// The radius scales with the pie's share of the grand total. Totals of 30 and
					// 70 with RadiusLength 100 give 30 and 70. If every total is 0, the division
					// yields NaN.
					tempPie.PieRadius = (float)(this.radiusLength * (proportion/totalSum));
					pies[pieNumber2] = tempPie;
				}
			}
		}

		#endregion

		/// <summary>
		/// Data type for pie information.
		/// </summary>
		public partial struct Pie
		{
			public PiecePointer PiePiecePointer;
			public ArrayList PieInnerLabels;
			public ArrayList PieOuterLabels;
			public LabelType PieInnerLabelType;
			public LabelType PieOuterLabelType;
			//in percents
			public int PieInnerLabelPosition;
			public float Pie3DThickness;
			public int Pie3DTension;
			public ArrayList PiePieces;
			public ArrayList PieSegmentPercents;
			public ArrayList PieData;
			public PointF PieLeftCorner;
			public PointF PieChartLeftCorner;
			public PointF PieDivLabelPosition;
			
			public string PieDivisionLabel;
			
			public float PieRadius;
			public double PieDivisionCoef;
			public int PieceOutIndex;
			public int PieceOutPercent;
			
			public PieceOut  PieceOut;

			/// <summary>
			/// Creates the lists of the pie and sets the default settings.
			/// </summary>
			internal void initializePie()
			{
				PiePiecePointer = PiecePointer.Never;
				PieInnerLabels = new ArrayList(1);
				PieOuterLabels = new ArrayList(1);
				PieInnerLabelType = LabelType.Empty;
				PieOuterLabelType = LabelType.Empty;
				PieInnerLabelPosition = 50;
				Pie3DThickness = 20;
				Pie3DTension = 30;
				PiePieces = new ArrayList(1);
				PieSegmentPercents = new ArrayList(1);
				PieData = new ArrayList(1);
				PieDivisionLabel = "";
				PieDivisionCoef = Double.NaN;
				PieceOutIndex = -1;
				PieceOutPercent = 20;
				PieceOut = MindFusion.MasterChart.PieceOut.None;
			}
		}


		/// <summary>
		/// Is a coontainer for the separate pieces data of a pie chart.
		/// </summary>
		public partial struct PiePiece
		{
			//the point where the line starts			
			public PointF StartPoint;
			//we specify upper point after that down 
			//point after that the line which connects the two points
			public PointF MiddlePoint;

			//the point where the line ends
			public PointF EndPoint;
			//the corner of the inner label
			public PointF InnerLabelPoint;
			//a property that marks if to drow two lines we need more than 3 cordinates to specify the lines
			public bool CompoundLine;
			//we need a simple line
			public bool Line;

			//label text to be written out of the pie chart
			public string OuterLabel;
			//label text to be written inside the pie part
			public string InnerLabel;

			public System.Drawing.StringFormat OutterDrawFormat;

			public System.Drawing.StringFormat InnerDrawFormat;
			//the angle the cirlce is sectioned
			public double Angle;

			public bool PieceOut;

			public float pieceX;
			public float pieceY;

            public bool shadowOutDrawn;
            public Brush PieceBrush;

			/// <summary>
			/// Sets the empty labels of the piece.
			/// </summary>
			internal void InitializePiePiece()
			{
				OuterLabel = "";
				InnerLabel = "";
			}
        }
    }
}
