using System;
using System.ComponentModel;
using System.Windows.Forms;
using ObjectPadExample;
using Torvozo.ConfiguratorPresentationLayer;
using TorvoZo.Windows.Forms;

namespace ConfiguratorExample
{
	/// <summary>
	/// The host's part of the configurator: two topics, "Tasks" (a task pad whose tasks lead to the
	/// other topics) and "Articles" (the articles' object pad); a task also asks for a property sheet.
	/// </summary>
	public class ExampleWindowManager : ConfiguratorWindowManager
	{
		private readonly ArticleStore _store = ArticleStore.CreateSample();
		private readonly BindingList<TreeNode> _rootNodes = new BindingList<TreeNode>();
		private TreeNode _selectedNode;
		private TaskPadControl _taskPad;
		private ObjectPadControl _objectPad;

		public ExampleWindowManager()
		{
			_rootNodes.Add(new TreeNode("Tasks"));
			_rootNodes.Add(new TreeNode("Articles"));
		}

		public ArticleStore Store { get { return _store; } }
		public override string ApplicationTitle { get { return "TORVOZO - Configurator example"; } }
		public override BindingList<TreeNode> RootNodes { get { return _rootNodes; } }

		/// <summary>Selecting a topic shows its pad: a new object pad each time (the window disposes the one it replaces).</summary>
		public override TreeNode SelectedNode
		{
			get { return _selectedNode; }
			set
			{
				_selectedNode = value;
				if (value.Text == "Articles")
				{
					ObjectPad = new ObjectPadControl(new ArticlePadManager(_store), true);
				}
				else
				{
					TaskPad = CreateTaskPad();
				}
				OnPropertyChanged("SelectedNode");
			}
		}

		public override TaskPadControl TaskPad
		{
			get { return _taskPad; }
			set { _taskPad = value; OnPropertyChanged("TaskPad"); }
		}

		public override ObjectPadControl ObjectPad
		{
			get { return _objectPad; }
			set { _objectPad = value; OnPropertyChanged("ObjectPad"); }
		}

		/// <summary>The start of the path of a task that edits an article (no topic has such a path).</summary>
		private const string EditTask = "Edit/";

		private TaskPadControl CreateTaskPad()
		{
			TaskPadControl taskPad = new TaskPadControl();
			taskPad.AddTask("Manage the articles", "Articles");
			taskPad.AddTask("Edit the day pass", EditTask + 1);
			taskPad.DoubleClick += delegate(object sender, EventArgs e)
			{
				LayoutEventArgs task = e as LayoutEventArgs;
				if (task != null && task.AffectedProperty.StartsWith(EditTask)) EditArticle(int.Parse(task.AffectedProperty.Substring(EditTask.Length)));
			};
			return taskPad;
		}

		/// <summary>Asks the window for the property sheet of an article.</summary>
		public void EditArticle(object id)
		{
			OnPropertySheetRequired(new PropertySheetEventArgs(this, new ArticleSheet(), new IStorableObject[] { _store.Get(id) }));
		}
	}

	public static class Program
	{
		[STAThread]
		public static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new FormConfigurator(new ExampleWindowManager()));
		}
	}
}
