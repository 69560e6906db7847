/*
 * Base controller for relocation forms: it keeps the form it serves so it can show the busy cursor
 * there, and it produces warning text when data would move between nodes whose section surface
 * categories or branch uses differ. Each check returns an empty string when it has nothing to warn
 * about.
 */
namespace obvoVan
{
    using System.Collections.Generic;
    using System.Linq;
    using pc07.ORMappingLight;
    using System;
    using System.Windows.Forms;
    using static SMS04AddIn.UI.FormControllerBase;
    using pcToolsCore;
    using SMS04AddIn;
    class RelocateBaseController : pc07.UI.Common.pcFormControllerBase<SMS04AddIn.ORMapping.IDataContext>
    {
        Form Form { get; set; }

        public RelocateBaseController(Form form)
        {
            Form = form;
        }
        /// <summary>
        /// Shows the busy cursor over the stored form.
        /// </summary>
        public BusyMouseCursor BusyMouse(bool LongRunningTask = false)
        {
            return base.BusyMouse(Form, LongRunningTask);
        }
        /// <summary>
        /// The surface-category warning takes priority; the branch-use check runs only when that
        /// returns empty, so at most one message comes back.
        /// </summary>
        public string CheckBranchUseAndSurfaceCategory(LocationNode anNBSData, LocationNode anotherNBSData)
        {
            var msg = CheckSurfaceCategory(anNBSData, anotherNBSData);
            return (msg != string.Empty) ? msg : CheckBranchUse(anNBSData, anotherNBSData);
        }
        /// <summary>
        /// Warns only when both sides resolve to a branch use and the UIDs differ; a network or
        /// root on either side gives a null key and therefore no warning.
        /// </summary>
        protected string CheckBranchUse(LocationNode anNBSData, LocationNode anotherNBSData )
        {
            var fromBranchUse = GetBranchUse(anNBSData);
            var toBranchUse = GetBranchUse(anotherNBSData);
            if( fromBranchUse.Key != toBranchUse.Key 
                && fromBranchUse.Key != null && toBranchUse.Key != null)
            {
                return $"It is not recommended to move data from {PrependArticle(fromBranchUse.Value)} to {PrependArticle(toBranchUse.Value)}.";
            }
            return string.Empty;
        }
        protected string CheckSurfaceCategory(LocationNode anNBSData, LocationNode anotherNBSData)
        {
            var fromSectionSurfCat = GetSectionSurfaceCategory(anNBSData);
            var toSectionSurfCat = GetSectionSurfaceCategory(anotherNBSData);
            var otherSectionTypeCat = IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN;
            // Non-section nodes map to UNKNOWN, so a warning needs two sections of different,
            // known categories.
            if (fromSectionSurfCat != toSectionSurfCat
                && fromSectionSurfCat != otherSectionTypeCat && otherSectionTypeCat != toSectionSurfCat)
            {
                return $"It is not recommended to move data from {PrependArticle(fromSectionSurfCat.ToString())} section to {PrependArticle(toSectionSurfCat.ToString())} section.";
            }
            return string.Empty;
        }
        /// <summary>
        /// Lowercases the text and puts "an" before a leading vowel, so "Example" gives "an
        /// example"; an empty string gives "a ".
        /// </summary>
        protected string PrependArticle(string str)
        {
            char[] vowels = new char[] { 'A', 'E', 'I', 'O', 'U', 'a', 'e', 'i', 'o', 'u' };
            if (str.Length > 0 && vowels.Contains(str[0]))
            {
                return "an " + str.ToLower();
            }
            return "a " + str.ToLower();
        }
        protected IFeatureDataRecord.SurfaceOrStructureTypeCategories GetSectionSurfaceCategory(LocationNode node)
        {
            if (node.Level != LocationType.Section)
            {
                return IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN;
            }
            var section = (SectionNode)node;
            return section.SurfaceCategory;
        }
        /// <summary>
        /// A section defers to its parent node, which RootNode builds as a BranchNode; any other
        /// level yields a null pair.
        /// </summary>
        protected KeyValuePair<string, string> GetBranchUse(LocationNode node)
        {
            if (node.Level == LocationType.Section)
            {
                return GetBranchUse(node.Parent);
            }
            if (node.Level == LocationType.Branch)
            {
                var branchNode = (BranchNode)node;
                return new KeyValuePair<string, string>(branchNode.BranchUseUID, branchNode.BranchUseName);
            }
            return new KeyValuePair<string, string>(null, null);
        }
    }
}
