using System;
using System.Collections.Generic;
using System.Linq;
using pcToolsCore;

namespace obvoVan
{
	#region "  SectionListReportHelper  "

	/// <summary>
	/// Writes one sheet through Owner; every step passes currentRow by ref so the next step starts
	/// below it.
	/// </summary>
	internal class SectionListReportHelper<LayerModelType, LayerType> 
		where LayerModelType:ILayerSet
		where LayerType:ILayer
	{
		private EvaluationReportBase _owner;
		private pc07.DS.IAmDaldaraDataContext _dataContext;

		internal SectionListReportHelper(EvaluationReportBase owner, pc07.DS.IAmDaldaraDataContext dataContext)
		{
			this._owner = owner;
			this._dataContext = dataContext;
		}

		protected internal EvaluationReportBase Owner
		{
			get { return this._owner; }
		}

		protected internal pc07.DS.IAmDaldaraDataContext DataContext
		{
			get { return this._dataContext; }
		}

		protected string LoadUnits
		{
			get { return Owner.EnglishUnitsSelected ? "(lb)" : "(kg)"; }
		}

		protected string PressureUnits
		{
			get { return Owner.EnglishUnitsSelected ? "(psi)" : "(MPa)"; }
		}

		protected string ForceUnits
		{
			get { return Owner.EnglishUnitsSelected ? "(lb)" : "(kN)"; }
		}

		protected string DeflectionUnits
		{
			get { return Owner.EnglishUnitsSelected ? "(mil)" : "(µm)"; }
		}

		protected string ThicknessUnits
		{
			get { return Owner.EnglishUnitsSelected ? "(in)" : "(mm)"; }
		}

		protected internal void GenerateSectionListReport(SMS04AddIn.UI.ProgressForAsync progressIndicator, pc07.DS.IAmDaldaraDataContext dataContext, string sheetName, string reportTitle, int headerWidth, IList<LayerModelType> layerModelList, DateTime projectDate)
		{
			Owner.SheetAdd(sheetName);

			int currentRow = 0;

			Owner.GenerateEvaluationReportHeader(dataContext, reportTitle, "Inspection Date: " + projectDate.ToShortDateString(), headerWidth, ref currentRow);

			bool darkRow = true;

			// The bar's maximum is the section count, and it advances once per section in the loop
			// below.
			Owner.StartReportProgressBar(progressIndicator, layerModelList.Count());

			// Sections print sorted by FDR.LocationName, while the header and progress text use
			// layerModel.LocationName, so the two should match for the order to look right.
			foreach (var layerModel in from a in layerModelList orderby a.FDR.LocationName select a)
			{
				// Separate each section from the previous one with a dark gray row
				if (darkRow)	// First section
					darkRow = false;
				else			// Following sections
				{
					// The gray row goes on the row where the previous section ended, before the
					// next section header.
					Owner.RowDarkGray(currentRow);
					// Row for spacing of report sections
					currentRow++;
				}

				//Generate Section Header
				GenerateSectionHeader(layerModel, ref currentRow);
				Owner.IncrementReportProgress(progressIndicator, layerModel.LocationName);
				currentRow++;

				//Genrate section layer model
				GenerateLayerModel(layerModel, ref currentRow);
				// Moves past the last layer row and leaves one blank row before the evaluation
				// messages.
				currentRow+=2;

				//Generate evaluation results
				Owner.AddEvaluationResultMessages(ref currentRow, layerModel);

				//Generate report specific section data
				GenerateReportSpecificSectionData(layerModel, ref currentRow);
			}

			// Column sizing runs only after every section is written so the widths fit all rows.
			Owner.AutoSizeColumns(true);
			Owner.AutoSizeTableHeaderRows();
		}

		protected virtual void GenerateSectionHeader(LayerModelType layerModel, ref int currentRow)
		{
			//Allow derived class to do something before creating the section header
			OnBeforeGenerateSectionHeader(layerModel, ref currentRow);

			//Add section name and layer model name
			Owner.AddRightAlignedItem(currentRow, 0, "Section: " + layerModel.LocationName);
			// The post-increment makes both header items share a row, and the after-hook starts on
			// the next row.
			Owner.AddRightAlignedItem(currentRow++, 1, "Layer Model: " + layerModel.Name);

			//Allow derived classes to add more to the section header
			OnAfterGenerateSectionHeader(layerModel, ref currentRow);
		}

		protected virtual void OnBeforeGenerateSectionHeader(LayerModelType layerModel, ref int currentRow)
		{
		}

		protected virtual void OnAfterGenerateSectionHeader(LayerModelType layerModel, ref int currentRow)
		{
		}

		protected virtual void GenerateLayerModel(LayerModelType layerModel, ref int currentRow)
		{
			Owner.AddSectionHeader(currentRow, 1, "Layer Information");
			currentRow++;
			var layerColumns = new List<object>() { "Layer Type", "Material", "Thickness " + ThicknessUnits };
			//Let derived classes add columns to the layer definition part of the report
			OnAddAdditionalLayerColumnHeaders(layerModel, layerColumns);
			Owner.AddColumnHeaders(ref currentRow, 1, layerColumns, true);

			var orderedLayers = layerModel.OrderedLayers;
			foreach (ILayer aLayer in orderedLayers)
			{
				//Cast layer to the APE layer type and make a list
				LayerType apeLayer = (LayerType)(object)aLayer;
				var layerList = new List<object>();

				//Add common layer properties...
				layerList.Add(apeLayer.LayerType.Name);
				// MaterialType is cast to IHaveAreadonlyName to read its name; a material that
				// does not implement it throws InvalidCastException and stops the report.
				layerList.Add(((SMS04.ApplicationAddIns.IHaveAreadonlyName)apeLayer.MaterialType).Name);
				// English thickness keeps two decimals and metric is rounded to whole units, e.g.
				// 3.456 becomes 3.46 in English and 87.6 becomes 88 in metric.
				if (Owner.EnglishUnitsSelected)
					layerList.Add(Math.Round(apeLayer.uThickness, 2));
				else
					layerList.Add(Math.Round(apeLayer.uThickness, 0));

				//Let the derived class add columns
				OnAddAdditionalLayerColumnValues(layerModel, apeLayer, layerList);

				Owner.AddValues(currentRow++, 1, layerList);
			}
		}

		protected virtual void OnAddAdditionalLayerColumnHeaders(LayerModelType layerModel, List<object> columnNameList)
		{ }

		protected virtual void OnAddAdditionalLayerColumnValues(LayerModelType layerModel, LayerType theLayer, List<object> layerValues)
		{ }

		protected virtual void GenerateReportSpecificSectionData(LayerModelType layerModel, ref int currentRow)
		{
		}
	}

	#endregion

}
