using System;
using System.Collections;
using System.Windows.Forms;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Base of the editors of the data views of a control and the relations between them, which
	/// its designer keeps (IProvideDataRelationInfo): labelled fields, which the editors that add a
	/// view or a relation take when the editor's form closes with OK.
	/// </summary>
	public abstract class DataRelationEditorBase : DesignerUserControlBase
	{
		private IProvideDataRelationInfo _provider;
		private TableLayoutPanel _fields;

		protected DataRelationEditorBase(System.Web.UI.Design.ControlDesigner designer)
		{
			_provider = designer as IProvideDataRelationInfo;
			_fields = new TableLayoutPanel();
			_fields.ColumnCount = 2;
			_fields.Dock = DockStyle.Fill;
			Controls.Add(_fields);
		}

		protected IProvideDataRelationInfo Provider
		{
			get { return _provider; }
		}

		protected ComboBox AddField(string label, ComboBoxStyle style, IEnumerable choices)
		{
			ComboBox field = new ComboBox();
			field.DropDownStyle = style;
			foreach (object choice in choices)
				field.Items.Add(choice);
			AddField(label, field);
			return field;
		}

		protected TextBox AddField(string label)
		{
			TextBox field = new TextBox();
			AddField(label, field);
			return field;
		}

		protected void AddField(string label, Control field)
		{
			Label text = new Label();
			text.Text = label;
			text.AutoSize = true;
			field.Width = 200;
			_fields.Controls.Add(text);
			_fields.Controls.Add(field);
		}

		/// <summary>
		/// Takes the fields when the form that hosts the editor closes with OK; called once the
		/// editor is on the form.
		/// </summary>
		public void InitializeEvents()
		{
			DesignerForm.FormClosing += delegate
			{
				if (DesignerForm.DialogResult == DialogResult.OK)
					Commit();
			};
		}

		protected abstract void Commit();

		/// <summary>
		/// The keys of the data views the control has.
		/// </summary>
		protected ArrayList DataViewKeys()
		{
			ArrayList keys = new ArrayList();
			foreach (object view in _provider.GetDataViews())
				keys.Add(_provider.GetDataViewKey(view));
			return keys;
		}
	}

	/// <summary>
	/// Adds a data view of a data source of the page (by its ID) with the given name, unless the
	/// control has it already.
	/// </summary>
	public class AddDataViewEditor : DataRelationEditorBase
	{
		private ComboBox _dataSource;
		private TextBox _dataView;

		public AddDataViewEditor(System.Web.UI.Design.ControlDesigner designer)
			: base(designer)
		{
			ArrayList ids = new ArrayList();
			foreach (object component in designer.Component.Site.Container.Components)
			{
				if (component is System.Web.UI.IDataSource)
					ids.Add(((System.Web.UI.Control)component).ID);
			}
			_dataSource = AddField("Data source:", ComboBoxStyle.DropDown, ids);
			_dataView = AddField("Data view:");
		}

		protected override void Commit()
		{
			if (!Provider.DataViewExists(_dataSource.Text, _dataView.Text))
				Provider.AddDataView(_dataSource.Text, _dataView.Text);
		}
	}

	/// <summary>
	/// Adds a relation between a parent and a child data view of the control, on key columns
	/// given as comma-separated lists that pair up in order.
	/// </summary>
	public class AddDataRelationEditor : DataRelationEditorBase
	{
		private ComboBox _parentView;
		private TextBox _parentColumns;
		private ComboBox _childView;
		private TextBox _childColumns;

		public AddDataRelationEditor(System.Web.UI.Design.ControlDesigner designer)
			: base(designer)
		{
			ArrayList keys = DataViewKeys();
			_parentView = AddField("Parent data view:", ComboBoxStyle.DropDownList, keys);
			_parentColumns = AddField("Parent columns:");
			_childView = AddField("Child data view:", ComboBoxStyle.DropDownList, keys);
			_childColumns = AddField("Child columns:");
		}

		protected override void Commit()
		{
			if (_parentView.SelectedItem == null || _childView.SelectedItem == null)
				return;
			Provider.AddDataRelation((string)_parentView.SelectedItem, Columns(_parentColumns), (string)_childView.SelectedItem, Columns(_childColumns));
		}

		private static string[] Columns(TextBox field)
		{
			string[] columns = field.Text.Split(',');
			for (int i = 0; i < columns.Length; i++)
				columns[i] = columns[i].Trim();
			return columns;
		}
	}

	/// <summary>
	/// Shows the data views that form the control's hierarchy and the relations between them:
	/// the selected view can be made the parent (top) view, and the selected relation removed.
	/// </summary>
	public class HierarchicalDataSourceEditor : DataRelationEditorBase
	{
		private ListBox _views;
		private ListBox _relations;

		public HierarchicalDataSourceEditor(System.Web.UI.Design.ControlDesigner designer)
			: base(designer)
		{
			_views = new ListBox();
			_relations = new ListBox();
			AddList("Data views:", _views, "Set Parent", delegate
			{
				if (_views.SelectedIndex >= 0)
					Provider.SetParentDataViewID(Provider.GetDataViewKey(Provider.GetDataViews()[_views.SelectedIndex]));
			});
			AddList("Data relations:", _relations, "Remove Relation", delegate
			{
				if (_relations.SelectedIndex >= 0)
					Provider.RemoveDataRelation(Provider.GetDataRelations()[_relations.SelectedIndex]);
			});
			Fill();
		}

		private void AddList(string label, ListBox list, string action, EventHandler click)
		{
			list.Height = 100;
			AddField(label, list);
			Button button = new Button();
			button.Text = action;
			button.Click += click;
			button.Click += delegate { Fill(); EnableApplyButton(); };
			AddField(string.Empty, button);
		}

		/// <summary>
		/// Lists the views ("key (data source, data member)", the parent view marked "*") and the
		/// relations ("parent key -> child key").
		/// </summary>
		private void Fill()
		{
			object parent = Provider.GetParentDataView();
			_views.Items.Clear();
			foreach (object view in Provider.GetDataViews())
				_views.Items.Add((view == parent ? "* " : "") + Provider.GetDataViewKey(view) + " (" + Provider.GetDataViewDataSourceID(view) + ", " + Provider.GetDataViewDataMember(view) + ")");
			_relations.Items.Clear();
			foreach (object relation in Provider.GetDataRelations())
				_relations.Items.Add(Provider.GetDataRelationParentDataViewKey(relation) + " -> " + Provider.GetDataRelationChildDataViewKey(relation));
		}

		protected override void Commit()
		{
		}
	}
}
