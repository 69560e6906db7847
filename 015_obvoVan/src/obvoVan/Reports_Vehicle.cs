/*
 * Excel report class that hands its data context, with the values 9 and 2, to SMS04ExcelReport and
 * keeps that context in D.
 */
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using SMS04AddIn.UI;
using pc07.DS;

namespace obvoVan
{
	public class Reports_Vehicle : SMS04ExcelReport
	{
		private IOpenExcelReportData D;

		#region Constructor & Default Instance

		internal Reports_Vehicle(IOpenExcelReportData DataContext)
			: base(DataContext, 9,2)
		{

			D = DataContext;

		}

		#endregion



	}
	
}
