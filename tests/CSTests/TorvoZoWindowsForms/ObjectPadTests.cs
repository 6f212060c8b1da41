/*
 * Drives the example's object pad form against a sample article store on the shared UI thread
 * through UiThread. Each test builds an ArticlePadManager over ArticleStore.CreateSample, shows an
 * ObjectPadForm for it, and reaches the grid view, tool buttons and drop-down items by name. It
 * then checks the manager, the store and the shown windows. The sample store gives three rows, and
 * row handles 0 to 2 hold the articles with ids 1 to 3. Only the delete question is reached
 * through Post; the sheet and preview windows are picked up with WaitForForm after a plain Invoke.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraGrid.Views.Grid;
using ObjectPadExample;
using TorvoZo.Windows.Forms;
using Xunit;

namespace CSTests.TorvoZoWindowsForms
{
    /// <summary>The object pad of TorvoZo.Windows.Forms' example: its articles listed, picked and edited.</summary>
    public class ObjectPadTests
    {
        /// <summary>
        /// Looks the item up by name in the form's tool strip named toolStrip. The collection's
        /// string indexer gives null for an unknown name, so a renamed button fails in the caller
        /// with a NullReferenceException.
        /// </summary>
        private static ToolStripItem ToolButton(ObjectPadForm form, string name)
        {
            return UiThread.Find<ToolStrip>(form, "toolStrip").Items[name];
        }

        /// <summary>Clicks an item of a tool button's drop-down.</summary>
        private static void DropDownClick(ObjectPadForm form, string button, string item)
        {
            ((ToolStripDropDownItem)ToolButton(form, button)).DropDownItems[item].PerformClick();
        }

        /// <summary>The text the report viewers under the control show (the Crystal Reports stand-in's pages).</summary>
        private static string ReportText(Control parent)
        {
            // Keeps the PageControl descendants and joins their texts with no separator, so
            // Assert.Contains can match a line such as Row=2;... whichever page holds it.
            return string.Concat(Descendants(parent).OfType<CrystalDecisions.Windows.Forms.PageControl>().Select(page => page.Text));
        }

        private static IEnumerable<Control> Descendants(Control parent)
        {
            // Walks the control tree depth-first, each child before its own descendants. It is
            // evaluated lazily, so it must be enumerated on the UI thread, as ReportText's callers
            // do inside Invoke.
            return parent.Controls.Cast<Control>().SelectMany(child => new[] { child }.Concat(Descendants(child)));
        }

        [Fact]
        public void PadListsArticlesAndPicksTheFocusedOne()
        {
            ArticleStore store = ArticleStore.CreateSample();
            ArticlePadManager manager = new ArticlePadManager(store);
            using (UiThread ui = new UiThread())
            {
                // The form is created and shown on the loop's thread, since a control's handle
                // belongs to the thread that creates it; the reference is handed back for later
                // Invoke calls.
                ObjectPadForm form = ui.Invoke(() => { ObjectPadForm f = new ObjectPadForm(manager); f.Show(); return f; });
                GridView view = ui.Invoke(() => (GridView)UiThread.Find<Grid>(form).MainView);
                Assert.Equal(3, ui.Invoke(() => view.RowCount));

                // Row handle 1 is the article with id 2. Focusing it must reach the manager, which
                // then reports that id and object and enables Open.
                ui.Invoke(() => { view.FocusedRowHandle = 1; });
                Assert.Equal(2, manager.FocusedId);
                Assert.Equal("Week pass", ((Article)manager.FocusedObject).Name);
                Assert.True(ui.Invoke(() => ToolButton(form, "buttonOpen").Enabled));

                // Deleting the focused article asks first; Yes deletes it and the pad lists two.
                ui.Invoke(() => { view.ClearSelection(); view.SelectRow(1); });
                // Post, not Invoke: the click opens the question modally, and Invoke would block
                // until it closed. WaitForForm then finds the question.
                ui.Post(() => ToolButton(form, "buttonDelete").PerformClick());
                StandardMessageBox question = ui.WaitForForm<StandardMessageBox>();
                ui.Invoke(() => UiThread.Find<Button>(question, "buttonYes").PerformClick());
                // The grid follows the deletion only after the click. WaitFor polls RowCount every
                // 50 ms until it reads 2, or throws after ten seconds.
                ui.WaitFor(() => view.RowCount == 2);
                Assert.Null(store.Get(2));
            }
        }

        [Fact]
        public void OpenShowsThePropertySheetWhoseOkSavesTheArticle()
        {
            ArticleStore store = ArticleStore.CreateSample();
            ArticlePadManager manager = new ArticlePadManager(store);
            using (UiThread ui = new UiThread())
            {
                ObjectPadForm form = ui.Invoke(() => { ObjectPadForm f = new ObjectPadForm(manager); f.Show(); return f; });
                GridView view = ui.Invoke(() => (GridView)UiThread.Find<Grid>(form).MainView);
                // Focus and selection both move to row 2 (id 3). ClearSelection drops any earlier
                // selection, so SelectedIds holds that id alone.
                ui.Invoke(() => { view.FocusedRowHandle = 2; view.ClearSelection(); view.SelectRow(2); });
                Assert.Equal(new object[] { 3 }, manager.SelectedIds);

                // This Invoke returns, so the sheet opens without blocking the loop, and
                // WaitForForm picks it up.
                ui.Invoke(() => ToolButton(form, "buttonOpen").PerformClick());
                PropertySheetForm sheet = ui.WaitForForm<PropertySheetForm>();
                Assert.Equal("Boot rental", ui.Invoke(() => sheet.Text));
                ui.Invoke(() => UiThread.Find<TextBox>(sheet, "textName").Text = "Boot and stick rental");
                // Changing the name must flag the sheet as needing a save before OK is pressed.
                Assert.True(ui.Invoke(() => sheet.SaveIsRequired));

                ui.Invoke(() => UiThread.Find<Button>(sheet, "buttonOK").PerformClick());
                // Store and grid are checked only once no property sheet is open, after OK has
                // written the name.
                ui.WaitFor(() => !Application.OpenForms.OfType<PropertySheetForm>().Any());
                Assert.Equal("Boot and stick rental", store.Get(3).Name);
                Assert.Equal("Boot and stick rental", ui.Invoke(() => view.GetRowCellValue(2, "Name")));
            }
        }

        [Fact]
        public void PreviewGridShowsTheListedArticlesInAReportWindow()
        {
            ArticlePadManager manager = new ArticlePadManager(ArticleStore.CreateSample());
            using (UiThread ui = new UiThread())
            {
                ObjectPadForm form = ui.Invoke(() => { ObjectPadForm f = new ObjectPadForm(manager); f.Show(); return f; });
                // The Preview button's grid item opens a report window over the listed articles.
                ui.Invoke(() => DropDownClick(form, "buttonPreview", "menuItemPreviewGrid"));
                ReportPreviewForm preview = ui.WaitForForm<ReportPreviewForm>();
                Assert.Equal("Articles - Grid", ui.Invoke(() => preview.Text));
                string report = ui.Invoke(() => ReportText(preview));
                Assert.Contains("Report=ArticleList.rpt", report);
                // A row line joins id, code, name and price with semicolons; here it is the week
                // pass, id 2, priced 240.
                Assert.Contains("Row=2;SKI7;Week pass;240", report);
            }
        }

        [Fact]
        public void ReportSheetPaneShowsTheFocusedArticle()
        {
            ArticlePadManager manager = new ArticlePadManager(ArticleStore.CreateSample());
            using (UiThread ui = new UiThread())
            {
                ObjectPadForm form = ui.Invoke(() => { ObjectPadForm f = new ObjectPadForm(manager); f.Show(); return f; });
                // Switches the view to the grid with its report sheet pane.
                ui.Invoke(() => DropDownClick(form, "buttonView", "menuItemViewGridReportSheet"));
                GridView view = ui.Invoke(() => (GridView)UiThread.Find<Grid>(form).MainView);
                // Focusing row 2 (id 3) must refill the pane with that article alone; the absent
                // SKI1 shows that other articles are left out.
                ui.Invoke(() => { view.FocusedRowHandle = 2; });
                string report = ui.Invoke(() => ReportText(UiThread.Find<ReportViewerControl>(form)));
                Assert.Contains("Report=ArticleSheet.rpt", report);
                Assert.Contains("Row=3;BOOT;Boot rental;15", report);
                Assert.DoesNotContain("SKI1", report);
            }
        }
    }
}
