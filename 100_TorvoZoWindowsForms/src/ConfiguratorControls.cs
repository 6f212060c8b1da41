using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
	/// <summary>The tree of a configurator's topics.</summary>
	public class TopicTreeView : TreeView
	{
		/// <summary>Raised when another topic is selected.</summary>
		public event TreeViewEventHandler SelectedChanged;

		protected override void OnAfterSelect(TreeViewEventArgs e)
		{
			base.OnAfterSelect(e);
			if (SelectedChanged != null) SelectedChanged(this, e);
		}

		/// <summary>
		/// Selects the node reached by the path, the topics' texts joined by the separator ("Sale/Products");
		/// false when no node has that path.
		/// </summary>
		public bool SelectNodeFromPath(string path, string separator)
		{
			if (string.IsNullOrEmpty(path)) return false;
			TreeNodeCollection nodes = Nodes;
			TreeNode found = null;
			foreach (string text in path.Split(new string[] { separator }, StringSplitOptions.None))
			{
				found = null;
				foreach (TreeNode node in nodes)
				{
					if (node.Text == text)
					{
						found = node;
						break;
					}
				}
				if (found == null) return false;
				nodes = found.Nodes;
			}
			SelectedNode = found;
			return true;
		}
	}

	/// <summary>
	/// The tasks of a configurator's topic, each leading to another topic: a double click on a task
	/// raises DoubleClick with a LayoutEventArgs whose AffectedProperty is the task's topic path.
	/// </summary>
	public class TaskPadControl : UserControl
	{
		private readonly ListView _listView = new ListView();

		public TaskPadControl()
		{
			_listView.Name = "listViewTasks";
			_listView.Dock = DockStyle.Fill;
			_listView.View = View.List;
			_listView.MultiSelect = false;
			_listView.DoubleClick += delegate
			{
				if (_listView.SelectedItems.Count > 0) OpenTask(_listView.SelectedItems[0]);
			};
			_listView.KeyDown += delegate(object sender, KeyEventArgs e)
			{
				if (e.KeyCode == Keys.Return && _listView.SelectedItems.Count > 0) OpenTask(_listView.SelectedItems[0]);
			};
			Controls.Add(_listView);
		}

		/// <summary>Adds a task that leads to the topic at topicPath (texts joined by "/").</summary>
		public ListViewItem AddTask(string text, string topicPath)
		{
			ListViewItem item = _listView.Items.Add(text);
			item.Tag = topicPath;
			return item;
		}

		/// <summary>Asks for the task's topic, as a double click on it does.</summary>
		public void OpenTask(ListViewItem item)
		{
			OnDoubleClick(new LayoutEventArgs(item.ListView, (string)item.Tag));
		}
	}

	/// <summary>The bar with the maker's trademark at the foot of a window; a click opens its web site.</summary>
	public class TrademarkBar : Panel
	{
		public Uri Url { get; set; }

		public TrademarkBar()
		{
			BackgroundImageLayout = ImageLayout.Stretch;
		}

		protected override void OnClick(EventArgs e)
		{
			base.OnClick(e);
			if (Url != null) using (Process.Start(Url.ToString())) { }
		}
	}
}
