using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using pc07.UI.Common;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using SMS04AddIn.ORMapping;
using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;


namespace obvoVan
{
    #region Grid Control
    /// <summary>
    /// Read-only grid showing the controlling vehicle of a mixed pattern, beside the pattern
    /// vehicles grid.
    /// </summary>
    internal class grdControllingHelperC1Flex : VehicleGridHelperBase
    {
        #region Interface configuration variables
        internal IDictionary<string, string> dictVehicleNames = new Dictionary<string, string>();


        #endregion

        #region Constructors
        /// <summary>
        /// Has its own name dictionary, so the Unknown-N placeholders from the vehicles grid are
        /// not in it.
        /// </summary>
        internal grdControllingHelperC1Flex(TrafficController Controller, TrafficForm Form, BindingBase C1grdVehicles)
            : base(Controller, Form.C1grdControllingVehicle, "Manage the Controlling Vehicle in a pattern", C1grdVehicles, null, null)
        {
            foreach (ListItem item in controller.DataContext.Vehicles.All())
            {
                dictVehicleNames.Add(item.UniqueID, item.Name);
            }
        }
        #endregion

        #region Utils
        /// <summary>
        /// Intended to keep event handlers for changes on traffic UI controls minimal--to avoid extra processing.
        /// "Rebuilds" indicates the data context will be reloaded with calculated values from the db.
        /// "Updates" assumes the user has already entered calculated value(s) into the grid(s), and only
        /// the chage needs to be validated the to the db--(reload processing will be avoided!)
        /// </summary>
        public void ControllingTrafficWithGridRebuilds()
        {
            // The order matters: the controlling vehicle is calculated first so that both grids
            // are built from the new result.
            CalculateControllingTraffic();
            controller.GetBinding<PatternVehiclesGridHelper>().GridTrafficBuilder();
            gridControllingBuilder();
        }

        /// <summary>
        /// Intended to keep event handlers for changes on traffic UI controls minimal--to avoid extra processing.
        /// "Rebuilds" indicates the data context will be reloaded with calculated values from the db.
        /// "Updates" assumes the user has already entered calculated value(s) into the grid(s), and only
        /// the chage needs to be validated the to the db--(reload processing will be avoided!)
        /// </summary>
        public void ControllingTrafficWithGridUpdates()
        {
            CalculateControllingTraffic();
            // Reloads only the rows and keeps the columns, so it is cheaper than the Rebuilds
            // variant.
            controller.GetBinding<PatternVehiclesGridHelper>().LoadTrafficRows();
            this.UpdateControllingTraffic();
        }

        private double CalculateControllingTraffic()
        {
            return controller.CalculateControllingTraffic();
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            gridControllingBuilder();
        }
        /// <summary>
        /// Hides the controlling group unless the pattern exists, is mixed, has a controlling
        /// vehicle and no calculation is running. Otherwise it builds read-only columns that mirror
        /// the vehicles grid for roadway or airfield.
        /// </summary>
        internal void gridControllingBuilder()
        {
            try
            {

                // Stop the grid from automatically generating columns in the event that the traffic grid data is empty
                ctl.DataSource = null;
                ctl.AutoGenerateColumns = false;

                ClearGrid();
                if (!controller.PatternExists || !controller.PatternTypeIsMixed || controller.ControllingTraffic == null || controller.operating_Mode == TrafficController.Operating_Modes.Evaluation_CalculationInProgress)
                {
                    Form.controllingGroupBox.Visible = false;
                    return;
                }
            

            if (controller.PatternExists && controller.PatternTypeIsMixed
                                         && controller.ControllingTraffic != null
                                         && controller.operating_Mode != TrafficController.Operating_Modes.Evaluation_CalculationInProgress)
              {
                    ctl.Visible = true;
                    Form.controllingGroupBox.Visible = true;
                }
                ctl.AllowEditing = false;

                // Treats a null or empty controlling UID as unset and calculates it before
                // binding.
                if (AllowNull.StringValue(controller.UID_TPControllingTraffic) == "")
                    CalculateControllingTraffic();


                Column vehicle = AddGridColumn(CONTROLLING_COLUMN_NAME, "", false, false);
                vehicle.Width = 15;
                // Freezes the marker column, as in the vehicles grid.
                ctl.Cols.Fixed = 1;

                bool isRoadway = controller.PavementUseIsRoadway;

                vehicle = AddGridColumn(VEHICLE_COLUMN_NAME, "Traffic", false, false);
                if (isRoadway)
                    vehicle.Width = 370;
                else
                    vehicle.Width = 220;
                vehicle.DataMap = dictVehicleNames as IDictionary;


                if (isRoadway)
                {
                    AddGridColumn(LOAD_COLUMN_NAME, "Load", false, true);
                    AddGridColumn(TOTAL_PASSES_COLUMN_NAME, TOTAL_PASSES_COLUMN_NAME, false, true);
                }
                else
                {
                    AddGridColumn(LOAD_COLUMN_NAME, "LoadAreaAB", false, true);
                    AddGridColumn(LOAD_CD_COLUMN_NAME, "LoadAreaCD", false, true);
                    AddGridColumn(TOTAL_PASSES_COLUMN_NAME, "PassesAreaABC", false, true);
                    AddGridColumn(TOTAL_PASSES_D_COLUMN_NAME, "PassesAreaD", false, true);
                }

            
                    if (controller.PatternTypeIsMixed)
                        vehicle = AddGridColumn(EQUIVALENT_PASSES_COLUMN_NAME, "Equivalent Passes", false, true);
                


                UpdateControllingTraffic();


               
            }
            catch (Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Traffic Form - controllingGrid", ErrorLoggingKey, ex);
            }

        }
        /// <summary>
        /// Binds the controlling traffic as the data source. It is a no-op unless the pattern is
        /// mixed and a controlling vehicle exists.
        /// </summary>
        private void UpdateControllingTraffic()
        {
            try
            {
                if (controller.ControllingTraffic == null || controller.PatternTypeIsMixed == false)
                    return;
                ctl.DataSource = controller.getControllingTraffic();
            }
            catch (Exception ex)
            {
                controller.DataContext.SMS.LogErrorToUser("Traffic Form - BuildControllingTraffic", ErrorLoggingKey, ex);
            }
        }


        #endregion


        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    Form.controllingGroupBox.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    // During layer-set design the grid is shown only when the pattern type is
                    // forced to mixed.
                    bool showDesign = controller.PatternTypeMode == TrafficController.PatternTypeModes.ForceMixed;
                    ctl.Visible = showDesign;
                    Form.controllingGroupBox.Visible = showDesign;
                    break;
                case TrafficController.Operating_Modes.LayerSet_WhatIf:
                case TrafficController.Operating_Modes.Evaluation_Edit:
                case TrafficController.Operating_Modes.Evaluation_ViewCalculatedResult:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    Form.controllingGroupBox.Visible = controller.PatternTypeIsMixed;
                    break;
                default:
                    break;
            }
        }
    }
    #endregion
}
