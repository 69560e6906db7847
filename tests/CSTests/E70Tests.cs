/*
 * Builds a small database through the desktop's actions (two networks and one branch), exports it
 * to a temporary .e70 file, imports that file into a second new database, and checks that the
 * network and branch rows read back match those read before. DesktopController.DataManager serves
 * whichever database is open, so the expected tables must be read before the export and import.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using SMS04.ApplicationAddIns;
using SMS04.ApplicationAddIns.Standalone;
using Xunit;

namespace CSTests
{
    /// <summary>The desktop's .e70 actions over the open database, on the SQL Server stand-in that .ci/run starts.</summary>
    public class E70Tests
    {
        [Fact]
        public void ExportedDatabaseImportsBackEqual()
        {
            var desk = new Desktop.DesktopForm();
            DesktopController.Start("E70Tests", desk);
            DesktopController.Preferences.dbConnectString = "";
            desk.NewDatabase("E" + Guid.NewGuid().ToString("N"));
            IList<KeyValuePair<string, string>> result = null;
            // The second ID holds single quotes, so the round trip must carry quoted text intact;
            // result is overwritten by each call, so after the loop it holds the answer for ROAD
            // 'B'.
            foreach (var id in new[] { "AIR", "ROAD 'B'" })
                desk.PerformAction(PerformActionNames.CreateNewNetwork, new List<KeyValuePair<string, string>> { new KeyValuePair<string, string>("NetworkID", id) }, ref result);
            // The branch therefore belongs to the second network; its area adjustment goes in as
            // text.
            desk.PerformAction(PerformActionNames.CreateNewBranch, new List<KeyValuePair<string, string>> { new KeyValuePair<string, string>("UID_NUniqueID", result[0].Value), new KeyValuePair<string, string>("SYS_Area Adjustment", "12.5") }, ref result);
            // Ordering by UID gives both reads the same row order, so rows are compared by index.
            const string Select = "SELECT * FROM [Network] ORDER BY [UID_NUniqueID]";
            DataTable expected = DesktopController.DataManager.OpenDataset(Select, "", "").Tables[0];
            DataTable expectedBranch = DesktopController.DataManager.OpenDataset("SELECT * FROM [Branch]", "", "").Tables[0];

            string e70 = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".e70");
            desk.RequestApplicationActionWithUserSuppliedValue(IHostDesktopAddIns.pmtActions.E70Export, e70);
            // The import makes a database under a fresh name, and the reads below go to it.
            desk.NewDatabaseFromE70(e70, "E" + Guid.NewGuid().ToString("N"));

            DataTable actual = DesktopController.DataManager.OpenDataset(Select, "", "").Tables[0];
            Assert.Equal(2, actual.Rows.Count);
            // The export writes an empty value where the table has none (AllowNull), so the filled columns are compared.
            for (int i = 0; i < expected.Rows.Count; i++)
                foreach (var column in new[] { "UID_NUniqueID", "NetworkID" })
                    Assert.Equal(expected.Rows[i][column], actual.Rows[i][column]);
            DataRow branch = DesktopController.DataManager.OpenDataset("SELECT * FROM [Branch]", "", "").Tables[0].Rows[0];
            foreach (var column in new[] { "UID_BUniqueID", "UID_BNUniqueID", "SYS_Area Adjustment" })
                Assert.Equal(expectedBranch.Rows[0][column], branch[column]);
            Assert.Empty(desk.Log);
            File.Delete(e70);
        }
    }
}
