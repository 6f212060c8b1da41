/*
 * Opens a PropertySheetForm over two sample articles at once with the example's ArticleSheet and
 * checks its mass edition. A field whose values differ starts locked and shows its default. Its
 * MassEditionLabel unlocks it, and OK writes only the unlocked field to both articles in the
 * store.
 */
using System.Linq;
using System.Windows.Forms;
using ObjectPadExample;
using TorvoZo.Windows.Forms;
using Xunit;

namespace CSTests.TorvoZoWindowsForms
{
    /// <summary>The example's article sheet in a PropertySheetForm, as an object pad opens it.</summary>
    public class PropertySheetTests
    {
        [Fact]
        public void MassEditionSavesOnlyTheFieldsUnlockedOnEveryArticle()
        {
            ArticleStore store = ArticleStore.CreateSample();
            // The day pass (id 1) and the week pass (id 2), whose prices differ.
            Article dayPass = store.Get(1), weekPass = store.Get(2);
            using (UiThread ui = new UiThread())
            {
                PropertySheetForm sheet = ui.Invoke(() =>
                {
                    PropertySheetForm f = new PropertySheetForm(new IStorableObject[] { dayPass, weekPass });
                    f.PropertySheetControl = new ArticleSheet();
                    f.Show();
                    return f;
                });
                NumericUpDown price = ui.Invoke(() => UiThread.Find<NumericUpDown>(sheet, "numericPrice"));
                Assert.False(ui.Invoke(() => price.Enabled));
                // The prices differ (45, 240): the sheet shows the default.
                Assert.Equal(0m, ui.Invoke(() => price.Value));

                // The price label is picked among the siblings of the first MassEditionLabel
                // found, by its text Price.
                MassEditionLabel priceLabel = ui.Invoke(() => UiThread.Find<MassEditionLabel>(sheet).Parent.Controls.OfType<MassEditionLabel>().Single(l => l.Text == "Price"));
                // Calling the protected OnLinkClicked by reflection, with the label's first link,
                // does what a click on that link does; the price field must then be enabled.
                ui.Invoke(() => priceLabel.GetType().GetMethod("OnLinkClicked", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                    .Invoke(priceLabel, new object[] { new LinkLabelLinkClickedEventArgs(priceLabel.Links[0]) }));
                Assert.True(ui.Invoke(() => price.Enabled));
                ui.Invoke(() => price.Value = 50m);

                ui.Invoke(() => UiThread.Find<Button>(sheet, "buttonOK").PerformClick());
                ui.WaitFor(() => !sheet.Visible);
                // Both prices become 50, while the names, left locked, keep their own values.
                Assert.Equal(50m, store.Get(1).Price);
                Assert.Equal(50m, store.Get(2).Price);
                Assert.Equal("Day pass", store.Get(1).Name);
                Assert.Equal("Week pass", store.Get(2).Name);
            }
        }
    }
}
