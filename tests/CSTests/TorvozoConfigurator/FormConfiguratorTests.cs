/*
 * Drives the configurator window on the shared UI thread over several window managers: the
 * example's, one with two child topics of the same name, and one with no topics. The window shows
 * the manager's root nodes in a topic tree and keeps the manager's SelectedNode in step with the
 * tree. It titles its group box with the selected topic's caption and shows that topic's pane, a
 * task pad or an object pad. A task either selects another topic or opens a modal property sheet,
 * which the test reaches through Post and WaitForForm.
 */
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using ConfiguratorExample;
using CSTests.TorvoZoWindowsForms;
using Torvozo.ConfiguratorPresentationLayer;
using TorvoZo.Windows.Forms;
using Xunit;

namespace CSTests.TorvozoConfigurator
{
    /// <summary>The configurator window over the example's window manager.</summary>
    public class FormConfiguratorTests
    {
        [Fact]
        public void TaskOpensItsTopicWithTheTopicsObjectPad()
        {
            ExampleWindowManager manager = new ExampleWindowManager();
            using (UiThread ui = new UiThread())
            {
                FormConfigurator form = ui.Invoke(() => { FormConfigurator f = new FormConfigurator(manager); f.Show(); return f; });
                // The first topic is selected, its task pad shown; the menu's texts come from the localization database.
                Assert.Equal("Tasks", manager.SelectedNode.Text);
                // The group box is titled with the selected topic's caption.
                Assert.Equal("Tasks", ui.Invoke(() => UiThread.Find<TorvoZo.Windows.Forms.GroupBox>(form).Text));
                Assert.Equal("Application", ui.Invoke(() => ((MenuStrip)form.MainMenuStrip).Items[0].Text));
                TaskPadControl taskPad = ui.Invoke(() => UiThread.Find<TaskPadControl>(form));

                // The first task selects the Articles topic; the manager, the tree and the group
                // box must all follow.
                ui.Invoke(() => taskPad.OpenTask(UiThread.Find<ListView>(taskPad).Items[0]));
                Assert.Equal("Articles", manager.SelectedNode.Text);
                Assert.Equal("Articles", ui.Invoke(() => UiThread.Find<TopicTreeView>(form).SelectedNode.Text));
                Assert.Equal("Articles", ui.Invoke(() => UiThread.Find<TorvoZo.Windows.Forms.GroupBox>(form).Text));
                ObjectPadControl pad = ui.Invoke(() => UiThread.Find<ObjectPadControl>(form));
                // The pad shown is the manager's own, filled with the three sample articles.
                Assert.Same(manager.ObjectPad, pad);
                Assert.Equal(3, pad.ObjectPadManager.ObjectTable.Rows.Count);

                // Through the tasks back to the articles: a new object pad, the one it replaces disposed.
                ui.Invoke(() => UiThread.Find<TopicTreeView>(form).SelectNodeFromPath("Tasks", "/"));
                Assert.Equal("Tasks", manager.SelectedNode.Text);
                ui.Invoke(() => UiThread.Find<TopicTreeView>(form).SelectNodeFromPath("Articles", "/"));
                Assert.True(pad.IsDisposed);
                Assert.Same(manager.ObjectPad, ui.Invoke(() => UiThread.Find<ObjectPadControl>(form)));
            }
        }

        [Fact]
        public void TaskEditsTheDayPassInAModalPropertySheet()
        {
            ExampleWindowManager manager = new ExampleWindowManager();
            using (UiThread ui = new UiThread())
            {
                FormConfigurator form = ui.Invoke(() => { FormConfigurator f = new FormConfigurator(manager); f.Show(); return f; });
                TaskPadControl taskPad = ui.Invoke(() => UiThread.Find<TaskPadControl>(form));
                // Post, since the second task opens the sheet modally and Invoke would block until
                // it closed.
                ui.Post(() => taskPad.OpenTask(UiThread.Find<ListView>(taskPad).Items[1]));
                PropertySheetForm sheet = ui.WaitForForm<PropertySheetForm>();
                Assert.Equal("Day pass", ui.Invoke(() => sheet.Text));
                ui.Invoke(() => UiThread.Find<TextBox>(sheet, "textName").Text = "Adult day pass");
                ui.Invoke(() => UiThread.Find<Button>(sheet, "buttonOK").PerformClick());
                ui.WaitFor(() => !Application.OpenForms.OfType<PropertySheetForm>().Any());
                // After OK, the new name is in the manager's store.
                Assert.Equal("Adult day pass", manager.Store.Get(1).Name);
                // The task pad, hidden under the modal sheet, is back.
                ui.WaitFor(() => taskPad.Visible);
            }
        }

        [Fact]
        public void AManagerWhoseTopicsAreNotThereYetOpensTheWindowWithNoTopicSelected()
        {
            NoTopicsWindowManager manager = new NoTopicsWindowManager();
            using (UiThread ui = new UiThread())
            {
                FormConfigurator form = ui.Invoke(() => { FormConfigurator f = new FormConfigurator(manager); f.Show(); return f; });
                // No topic to select: the group box has no title, and the wait cursor is lifted.
                Assert.Equal("", ui.Invoke(() => UiThread.Find<TorvoZo.Windows.Forms.GroupBox>(form).Text));
                Assert.Equal(Cursors.Default, ui.Invoke(() => form.Cursor));
            }
        }

        [Fact]
        public void AnotherManagerReplacesTheTopicsOfTheFirst()
        {
            using (UiThread ui = new UiThread())
            {
                FormConfigurator form = ui.Invoke(() => { FormConfigurator f = new FormConfigurator(new ExampleWindowManager()); f.Show(); return f; });
                ExampleWindowManager manager = new ExampleWindowManager();
                // Assigning Manager must swap the tree's nodes for the new manager's roots and
                // select its first one.
                ui.Invoke(() => form.Manager = manager);
                // Assert.Equal compares the two node lists item by item.
                Assert.Equal(manager.RootNodes, ui.Invoke(() => UiThread.Find<TopicTreeView>(form).Nodes.Cast<TreeNode>().ToList()));
                Assert.Same(manager.RootNodes[0], manager.SelectedNode);
            }
        }

        [Fact]
        public void ATopicWithTheCaptionOfTheSelectedOneIsSelectedToo()
        {
            PricesWindowManager manager = new PricesWindowManager();
            using (UiThread ui = new UiThread())
            {
                FormConfigurator form = ui.Invoke(() => { FormConfigurator f = new FormConfigurator(manager); f.Show(); return f; });
                // Both roots have a child named Prices; the full path must pick the one under
                // Articles, then the one under Passes.
                ui.Invoke(() => UiThread.Find<TopicTreeView>(form).SelectNodeFromPath("Articles/Prices", "/"));
                Assert.Same(manager.RootNodes[0].Nodes[0], manager.SelectedNode);
                ui.Invoke(() => UiThread.Find<TopicTreeView>(form).SelectNodeFromPath("Passes/Prices", "/"));
                Assert.Same(manager.RootNodes[1].Nodes[0], manager.SelectedNode);
            }
        }

        /// <summary>A host whose two topics each have a "Prices" topic.</summary>
        private class PricesWindowManager : ConfiguratorWindowManager
        {
            /// <summary>
            /// Two roots, each with one child named Prices, so only the path tells those children
            /// apart.
            /// </summary>
            private readonly BindingList<TreeNode> _rootNodes = new BindingList<TreeNode> { new TreeNode("Articles", new[] { new TreeNode("Prices") }), new TreeNode("Passes", new[] { new TreeNode("Prices") }) };
            public override BindingList<TreeNode> RootNodes { get { return _rootNodes; } }
            /// <summary>
            /// The window writes its selection here, and the auto-property keeps it for the
            /// asserts.
            /// </summary>
            public override TreeNode SelectedNode { get; set; }
        }

        /// <summary>A host whose topics are not loaded yet: no root node, none selected.</summary>
        private class NoTopicsWindowManager : ConfiguratorWindowManager
        {
            /// <summary>
            /// Left empty; SelectedNode is not overridden in this class.
            /// </summary>
            private readonly BindingList<TreeNode> _rootNodes = new BindingList<TreeNode>();
            public override BindingList<TreeNode> RootNodes { get { return _rootNodes; } }
        }
    }
}
