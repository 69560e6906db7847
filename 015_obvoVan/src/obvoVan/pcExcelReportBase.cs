/*
 * Adds worksheet helpers shared by the report classes to the add-in's Excel report: labelled
 * network, branch and section rows, a layer table whose starting column is kept in a field, name
 * lookups for traffic patterns, services and frost types, and a block that lists calculation
 * messages. AddCommonLayerColumnHeaders must run before AddCommonLayerValues, because it sets the
 * starting column the values use.
 */
using C1.C1Excel;
using pc07.DS;
using pc07.UI.Common;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using System;
using System.Collections.Generic;
using System.Data;

namespace obvoVan {
    public class pcExcelReportBase : SMS04AddIn.UI.SMS04ExcelReport {
        public pcExcelReportBase(SMS04AddIn.UI.IOpenExcelReportData reportContext, Int32 reportWidthInColumns, Int32 reportHeaderHeightInRows = 2)
            : base(reportContext, reportWidthInColumns, reportHeaderHeightInRows) {
        }
        /// <summary>
        /// Writes three label/value rows from Row downward; each value sits ColPadding columns to
        /// the right of its label.
        /// </summary>
        public void AddNBS(String Network, String Branch, String Section, Int32 Row, Int32 Col=0, Int32 ColPadding=1) {
            CurrentSheet[Row, Col].Value = "Network: ";
            CurrentSheet[Row, Col + ColPadding].Value = Network;
            CurrentSheet[Row + 1, Col].Value = "Branch: ";
            CurrentSheet[Row + 1, Col + ColPadding].Value = Branch;
            CurrentSheet[Row + 2, Col].Value = "Section: ";
            CurrentSheet[Row + 2, Col + ColPadding].Value = Section;
        }

        /// <summary>
        /// The headers sit two columns apart from StartingCol, so columns 2, 4 and 6 by default.
        /// </summary>
        public void AddCommonLayerColumnHeaders(Int32 Row, Int32 StartingCol=2, Boolean underline=false, Boolean fill=false) {
            mLayerStartingColumn = StartingCol;
            AddColumnHeader(Row, StartingCol, "Layer Type", underline, fill);
            AddColumnHeader(Row, StartingCol + 2, "Material Type", underline, fill);
            AddColumnHeader(Row, StartingCol + 4, "Thickness (" + ThicknessText + ")", underline, fill);
        }

        /// <summary>
        /// Cache from service UID to name, shared by every instance and filled on the first
        /// ServiceName call.
        /// </summary>
        static Dictionary<String, String> _services;

        public void AddCommonLayerValues(Int32 Row,
            String LayerType,
            String MaterialType,
            Double Thickness) {
            CurrentSheet[Row, mLayerStartingColumn].Value = LayerType;
            CurrentSheet[Row, mLayerStartingColumn + 2].Value = MaterialType;
            CurrentSheet[Row, mLayerStartingColumn + 4].Value = Thickness;
        }

        public String TrafficPatternName(String UID_Pattern) {
            // Single quotes are doubled inside the SQL literal and a null UID is matched as empty.
            // No matching row returns an empty string; otherwise the first row's PatternName is
            // used.
            String sqlCmd = "SELECT * FROM TrafficPatterns WHERE UID_PTRNUniqueID = '" + (UID_Pattern ?? "").Replace("'", "''") + "'";
            DataSet ds = OpenDataset(sqlCmd);
            if (ds.Tables[0].Rows.Count == 0) {
                return "";
            }
            else {
                return AllowNull.StringValue(ds.Tables[0].Rows[0]["PatternName"]);
            }
        }

        public String ServiceName(String uidService) {
            if (_services == null) {
                _services = new Dictionary<String, String>();
                // Dictionary.Add throws if two service types share a UniqueID; a UID not in the
                // cache returns an empty string.
                foreach (ListItem li in pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypes.ToArray()) {
                    _services.Add(li.UniqueID, li.Name);
                }
            }
            if (_services.ContainsKey(uidService)) {
                return _services[uidService];
            }
            return "";
        }

        public String FrostTypeName(String uidFrostType) {
            return pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.FrostTypes[uidFrostType].Name;
        }

        protected void AddCalculationMessages(ref Int32 startingRow, Int32 startingCol, String sectionTitle, ILayerSet layerModel) {
            // When the model has no messages nothing is written and startingRow is unchanged;
            // otherwise two rows are skipped before the section header.
            if (layerModel.CalculationResultInformationMessage_Count > 0) {
                startingRow += 2;
                AddSectionHeader(startingRow, startingCol, sectionTitle);
                startingRow++;
                AddColumnHeaders(ref startingRow, startingCol, new List<Object>() { "Type", "Message" }, true);
                foreach (DataRow dr in layerModel.CalculationResultInformationMessage_DataSet.Tables[0].Rows) {
                    AddValues(startingRow, startingCol, new List<Object>() { dr["Type"].ToString() });
                    // Each message is merged across the 26 columns to the right of its type cell,
                    // so columns 2 to 27 when startingCol is 1.
                    XLCellRange messageRange = new XLCellRange(startingRow, startingRow, startingCol + 1, startingCol + 25 + 1);
                    CurrentSheet.MergedCells.Add(messageRange);
                    messageRange.Value = dr["Message"].ToString();
                    startingRow++;
                }
                // A trailing blank row follows the last message, and startingRow ends just after
                // it.
                startingRow++;
            }
        }
    }
}
