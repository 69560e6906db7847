/*
 * Combines several per-application export helpers behind the single IHelpProcessExportData
 * interface, so one E70 export can draw on many applications. Helpers are registered by
 * application ID. Dataset requests go to the helper registered under that ID, while every other
 * interface call is passed to all registered helpers in the dictionary's enumeration order.
 */
using BRADALIX.DD.Common;
using System.Collections.Generic;
using System.Data;
using System.IO;


namespace BRADALIX.DD.vdb4E70
{
    /// <summary>
    /// Allows us to wrap all the application writers from differnet applications into 1 e70 to export
    /// </summary>
    /// <remarks></remarks>
    public sealed class ApplicationE70ExportHelpers : IHelpProcessExportData
    {
        /// <summary>
        /// Keyed by application unique ID, with one helper per key.
        /// </summary>
        private Dictionary<string, IHelpProcessExportData> mHelpers;
        public ApplicationE70ExportHelpers()
        {
            mHelpers = new Dictionary<string, IHelpProcessExportData>();
        }

        public void AddHelper(string ApplicationUniqueID, IHelpProcessExportData NewHelper)
        {
            // Dictionary.Add throws ArgumentException if the ID is already registered.
            mHelpers.Add(ApplicationUniqueID, NewHelper);
        }
        DataSet IHelpProcessExportData.OpenDataset(string ApplicationUniqueID, string DatabaseUniqueID, string SelectSQL, string TableName)
        {
            // An ID with no registered helper throws KeyNotFoundException; the ID itself is passed
            // on unchanged to the chosen helper.
            return mHelpers[ApplicationUniqueID].OpenDataset(ApplicationUniqueID, DatabaseUniqueID, SelectSQL, TableName);
        }
        void IHelpProcessExportData.ReleaseResources()
        {
            foreach (IHelpProcessExportData Helper in mHelpers.Values)
                Helper.ReleaseResources();
        }
        void IHelpProcessExportData.PostProcessExportData(Manifest Manifest, IManageE70Datasets E70Database)
        {
            foreach (IHelpProcessExportData Helper in mHelpers.Values)
                Helper.PostProcessExportData(Manifest, E70Database);
        }
        void IHelpProcessExportData.AddManifestItems(IExportE70Tables E70Processor)
        {
            foreach (IHelpProcessExportData Helper in mHelpers.Values)
                Helper.AddManifestItems(E70Processor);
        }
        void IHelpProcessExportData.PreProcessExportData(Manifest Manifest, IManageE70Datasets E70Database)
        {
            foreach (IHelpProcessExportData Helper in mHelpers.Values)
                Helper.PreProcessExportData(Manifest, E70Database);
        }
        void IHelpProcessExportData.ExportAdditionalInventoryFiles(string AdditionalInventoryDataDirector, string TemporaryDataDirectory)
        {
            foreach (KeyValuePair<string, IHelpProcessExportData> KeyNValue in mHelpers)
            {
                var ApplicationUID = KeyNValue.Key;
                var Helper = KeyNValue.Value;
                // Each helper gets its own subdirectory of the temporary directory named after its
                // key, so key App1 under temp gives temp/App1; the additional-inventory directory
                // is shared by all helpers.
                string ApplicationTemporaryDataDirectory = Path.Combine(TemporaryDataDirectory, ApplicationUID);
                Helper.ExportAdditionalInventoryFiles(AdditionalInventoryDataDirector, ApplicationTemporaryDataDirectory);
            }
        }
    }
}
