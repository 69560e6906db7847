using System;
using System.Collections.Generic;
using System.Windows.Forms;
using pc07;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// The section properties editor: the uscEditFDR control bound to one feature data record of
    /// a project through NewFDREditorController and NewFDREditorFormHelper.
    /// </summary>
    internal partial class NewFDREditor : Form
    {
        private readonly NewFDREditorController _controller;
        private readonly NewFDREditorFormHelper _helper;

        private NewFDREditor(IFeatureDataRecord FDR, IAmDaldaraProject project)
        {
            InitializeComponent();
            // The base controller allows changes, and so checks the values typed, only with its project set.
            _controller = new NewFDREditorController(FDR, project) { Project = project };
            _helper = _controller.AddBinding(new NewFDREditorFormHelper(_controller, this));
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            _helper.Start();
        }

        /// <summary>
        /// Edits the record in place. On OK every layer model of the record is marked dirty, takes
        /// the record's new surface category when that changed, and the parent controller tells
        /// the others that the location's data changed.
        /// </summary>
        /// <returns>True when the dialog closed with OK (something changed).</returns>
        internal static bool EditFDR(IFeatureDataRecord FDR, IAmDaldaraProject project, FormControllerBase parentController)
        {
            // Saved first, so that only edits made in the dialog make it return OK.
            if (FDR.HasChanges)
                FDR.SaveChanges();
            var oldSurfaceCategory = FDR.SYS_FDRSurfaceCategory;
            bool isOK;
            using (var editor = new NewFDREditor(FDR, project))
                isOK = editor.ShowDialog() == DialogResult.OK;
            if (isOK)
            {
                FDR.UpdateAssociatedLayersets<bool>((layerset, newValue) => layerset.SYS_Dirty = newValue, true);
                if (FDR.SYS_FDRSurfaceCategory != oldSurfaceCategory)
                {
                    string surfaceCategoryUID = "";
                    switch (FDR.SYS_FDRSurfaceCategory)
                    {
                        case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible:
                            surfaceCategoryUID = SurfaceCategoryUIDs.FlexSurfaceCategory;
                            break;
                        case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid:
                            surfaceCategoryUID = SurfaceCategoryUIDs.RigidSurfaceCategory;
                            break;
                        case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced:
                            surfaceCategoryUID = SurfaceCategoryUIDs.UnsurfacedSurfaceCategory;
                            break;
                    }
                    if (!string.IsNullOrEmpty(surfaceCategoryUID))
                        FDR.UpdateAssociatedLayersets<string>((layerset, newUID) => ((IHaveSurfaceCategory)layerset).UID_SurfaceTypeCategory = newUID, surfaceCategoryUID);
                }
                parentController.RaiseEventLocationDataChanged(new Dictionary<string, string> { { FDR.UID_LocationUniqueID, FDR.UniqueID } });
            }
            return isOK;
        }

        /// <summary>
        /// OK when the record changed or its properties were refreshed from the inventory; the
        /// changes are saved then.
        /// </summary>
        private void cmdClose_Click(object sender, EventArgs e)
        {
            if (_controller.FDR.HasChanges || _controller.PropertiesRefreshed)
            {
                _controller.FDR.SaveChanges();
                DialogResult = DialogResult.OK;
            }
            else
                DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
