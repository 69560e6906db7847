using System;
using System.Collections.Generic;
using System.Linq;
using SMS04AddIn.UI;
using pc07.UI.Common;
using pcToolsCore;
using pc07.DS;
using SMS04AddIn.ORMapping;

namespace obvoVan
{
    #region Controller

    /// <summary>
	/// Handles communication between the controller and the FDR Editor form.
	/// Also acts as a store for data between forms.
	/// </summary>
	internal class NewFDREditorController : pcFormControllerBase<SMS04AddIn.ORMapping.IDataContext>, IControllerWithAnFDR
    {
        readonly pcToolsCore.IFeatureDataRecord _theFDR;
        readonly pc07.IAmDaldaraProject _theProject;
        bool _propertiesRefreshed;
        #region Construction

        /// <summary>
        /// A constructor.
        /// </summary>
        /// <param name="theFDR">The <code>IFeatureDataRecord</code> being edited.</param>
        /// <param name="proj">The <code>IAmDaldaraProject</code> to which this <code>IFeatureDataRecord</code> belongs.</param>
        internal NewFDREditorController(pcToolsCore.IFeatureDataRecord theFDR, pc07.IAmDaldaraProject proj)
        {
            _theFDR = theFDR;
            _theProject = proj;
        }
        #endregion

        #region IControllerWithAnFDR members

        pcToolsCore.IFeatureDataRecord IControllerWithAnFDR.FDR
        {
            get { return _theFDR; }
        }

        IAmDaldaraDataContext IControllerWithAnFDR.DataContext
        {
            get { return base.DataContext; }
        }

        internal pcToolsCore.IFeatureDataRecord FDR
        {
            get { return _theFDR; }
        }

        /// <summary>
        /// Once set, this flag is never cleared by this controller, so it records that properties
        /// were refreshed at least once during the editor's life.
        /// </summary>
        internal void SetPropertiesRefreshed()
        {
            _propertiesRefreshed = true;
        }

        void IControllerWithAnFDR.SetPropertiesRefreshed()
        {
            SetPropertiesRefreshed();
        }

        /// <summary>
        /// A surface category may change only for an ad hoc section with no layer sets in any APE
        /// or LEEP evaluation that names it. A null FDR also returns false, so the form keeps the
        /// category locked when there is no section.
        /// </summary>
        bool IControllerWithAnFDR.AllowSurfaceCategoryChange()
        {
            if (_theFDR == null)
                return false;

            if (_theFDR.AdHoc == false)
                return false;

            string uid = _theFDR.UniqueID;

            System.Collections.Generic.IEnumerable<pcToolsCore.IAmAnAPEEvaluation> evals = _theProject.APE_Leep.APEEvaluations;

            // Evaluations are matched to this section by UniqueID. Evaluations for the section
            // with no layer sets do not block the change, only those with at least one layer set.
            foreach (pcToolsCore.IAmAnAPEEvaluation e in evals)
            {
                if (e.UID_EvaluationFDR == uid)
                {
                    if (e.Layersets.Count() > 0)
                        return false;
                }
            }

            // LEEP evaluations are checked with the same rule as APE evaluations, so a layer set
            // in either kind blocks the change.
            System.Collections.Generic.IEnumerable<pcToolsCore.IAmALEEPEvaluation> leeps = _theProject.APE_Leep.LEEPEvaluations;

            foreach (pcToolsCore.IAmALEEPEvaluation e in leeps)
            {
                if (e.UID_EvaluationFDR == uid)
                {
                    if (e.Layersets.Count() > 0)
                        return false;
                }
            }
            // Reached only when the section is ad hoc and no matching evaluation holds a layer
            // set, including when the project has no evaluations at all.
            return true;
        }

        internal bool PropertiesRefreshed
        {
            get { return _propertiesRefreshed; }
        }

        pcToolsCore.ICollectFeatureDataRecords IControllerWithAnFDR.FDRCollection
        {
            get { return _theProject.FeatureDataRecords; }
        }

        bool IControllerWithAnFDR.ProjectHasFrost
        {
            get { return _theProject.EvidenceOfFrost; }
        }
        #endregion
    }
    #endregion

    #region Form

    /// <summary>
    /// Form Controller for FDR Editor form.
    /// Refreshes the FDR Editor form.
    /// </summary>
    internal class NewFDREditorFormHelper : SMS04AddIn.UI.BindingHelperForm<NewFDREditorController, NewFDREditor>
    {
        internal const string ErrorString = "Section Properties Editor";

        #region Construction
        /// <summary>
        /// Constructor for FDR Editor Form.
        /// Adds a binding to the controller for the FDR editing user control on the form.
        /// </summary>
        /// <param name="controller"> Controller for this form.
        /// </param><param name="form"> The FDR Editor form.
        /// </param>
        internal NewFDREditorFormHelper(NewFDREditorController controller, NewFDREditor form)
            : base(controller, form, "", ErrorString)
        {
            // The editing user control is bound to this controller, so the form and the control
            // share the same FDR and data context.
            controller.AddBinding(new EditFDRHelper<NewFDREditorController, NewFDREditor>(controller, form.uscEditFDR1, true, this));
        }
        #endregion
        internal void Start()
        {
            // Notifies bound parties so the form shows the current FDR values when it opens.
            NotifyInterestedParties();
        }
    }
    #endregion

    public class PDFView_UserGuide : PDFView
    {
        public PDFView_UserGuide() : base(PDFs.UserGuide) { }
    }

}
