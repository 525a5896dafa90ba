/*
 * A modal dialog edits the value in the public Value field in one of three shapes: a single value,
 * an array of one element type, or an object array whose elements may differ in type. The
 * constructor reads the value, picks a shape and checks its radio button. That button's
 * CheckedChanged handler then calls AdaptLvValue, which lays out the list view again and reshapes
 * Value to fit. Clicking a row opens a nested editor for that element. A context menu adds or
 * removes elements, and the type combo box converts the value in place. Value changes as each edit
 * happens, and callers read it after ShowDialog returns.
 */
using System;
using System.Xml;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Timers;

namespace OpcxmlClient
{
	/// <summary>
	/// Form to create, view and modify an existing array of XmlAny value
	/// </summary>
	public class EditObjectValue : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.ColumnHeader clhIndex;
		private System.Windows.Forms.ColumnHeader clhValue;
		private System.Windows.Forms.ColumnHeader clhType;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.RadioButton rbArray;
		private System.Windows.Forms.RadioButton rbSimple;
		private System.Windows.Forms.RadioButton rbStruct;
		private System.Windows.Forms.ComboBox cobType;
		private System.Windows.Forms.ListView lvValue;
		private System.Windows.Forms.ContextMenu cmAddElement;
		private System.Windows.Forms.MenuItem miAddElement;
		private System.Windows.Forms.MenuItem miRemoveElement;
		private System.Windows.Forms.MenuItem menuItem1;
		/// <summary>
		/// The value being edited. Most edits replace it with a new object or array rather than
		/// changing it in place.
		/// </summary>
		public object Value;
		/// <summary>
		/// Parallel to allTypes: the combo box items are allTypes in the same order, so
		/// cobType.SelectedIndex indexes both arrays.
		/// </summary>
		private XmlQualifiedName[] allTypesQN;
		private string[] allTypes;
		/// <summary>
		/// Row under the last mouse press with any button, set in lvValue_MouseDown and read by
		/// miRemoveElement_Click.
		/// </summary>
		private int itemIndex;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Leaves Value and both type arrays null, although AdaptLvValue and the combo box handler
		/// read them.
		/// </summary>
		public EditObjectValue()
		{
			InitializeComponent();
		}
		/// <summary>
		/// initializes the list with the specified values
		/// </summary>
		/// <param name="value">type which contains the values to initialize the list with</param>
		public EditObjectValue(object value)
		{
			InitializeComponent();

			Value = value;
			// Checking a radio button below runs AdaptLvValue, which reads Value and allTypes, so
			// these must be assigned first. The combo box items must also exist before
			// SelectedIndex is set.
			allTypesQN = OPCDX.Type.GetSelectionQNames();
			allTypes = OPCDX.Type.GetSelectionNames();

			XmlQualifiedName qn = OPCDX.Type.GetQName(value);
			cobType.Items.AddRange(allTypes);

			if(Value.GetType().IsArray)
			{
				// AdaptLvValue, run when a radio button is checked below, sets Enabled again for
				// the chosen shape.
				cobType.Enabled = false;

				ArrayList list = new ArrayList();
				list.AddRange((Array)Value);
				bool multipleTypes = false;
				// The first element decides the array kind; an empty array takes its element type.
				Type valueType = list.Count > 0 ? list[0].GetType() : Value.GetType().GetElementType();
				// Example: for {1, 2.5} the first element is an int and the second a double, so
				// multipleTypes becomes true and the struct shape is chosen.
				for(int i=1;i<list.Count;i++)
					if(valueType != list[i].GetType())
						multipleTypes = true;

				if(multipleTypes)
				{
					rbStruct.Checked = true;
				}
				else
				{
					// Runs ValueAsArray before the combo box is set. Setting SelectedIndex
					// afterwards fires cobType_SelectedIndexChanged, which converts each element
					// to the selected type.
					rbArray.Checked = true;
					string type = OPCDX.Type.GetQName(valueType).Name;
					// If no name matches, the combo box keeps no selection.
					for(int i=0;i<allTypes.Length;i++)
						if(type == allTypes[i])
						{
							cobType.SelectedIndex = i;
							break;
						}
				}
			}
			else
			{
				rbSimple.Checked = true;
				string type = OPCDX.Type.GetQName(value).Name;
				for(int i=0;i<allTypes.Length;i++)
					if(type == allTypes[i])
					{
						cobType.SelectedIndex = i;
						break;
					}
			}
		}
				
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(EditObjectValue));
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.rbStruct = new System.Windows.Forms.RadioButton();
			this.rbSimple = new System.Windows.Forms.RadioButton();
			this.rbArray = new System.Windows.Forms.RadioButton();
			this.lvValue = new System.Windows.Forms.ListView();
			this.clhIndex = new System.Windows.Forms.ColumnHeader();
			this.clhValue = new System.Windows.Forms.ColumnHeader();
			this.clhType = new System.Windows.Forms.ColumnHeader();
			this.cmAddElement = new System.Windows.Forms.ContextMenu();
			this.miAddElement = new System.Windows.Forms.MenuItem();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.miRemoveElement = new System.Windows.Forms.MenuItem();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.cobType = new System.Windows.Forms.ComboBox();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.rbStruct);
			this.groupBox1.Controls.Add(this.rbSimple);
			this.groupBox1.Controls.Add(this.rbArray);
			this.groupBox1.Location = new System.Drawing.Point(8, 8);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(128, 72);
			this.groupBox1.TabIndex = 1;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Object Type";
			// 
			// rbStruct
			// 
			this.rbStruct.Location = new System.Drawing.Point(8, 48);
			this.rbStruct.Name = "rbStruct";
			this.rbStruct.Size = new System.Drawing.Size(112, 16);
			this.rbStruct.TabIndex = 3;
			this.rbStruct.Text = "Array of anyType";
			this.rbStruct.CheckedChanged += new System.EventHandler(this.rbStruct_CheckedChanged);
			// 
			// rbSimple
			// 
			this.rbSimple.Location = new System.Drawing.Point(8, 16);
			this.rbSimple.Name = "rbSimple";
			this.rbSimple.Size = new System.Drawing.Size(104, 16);
			this.rbSimple.TabIndex = 2;
			this.rbSimple.Text = "Simple";
			this.rbSimple.CheckedChanged += new System.EventHandler(this.rbSimple_CheckedChanged);
			// 
			// rbArray
			// 
			this.rbArray.Location = new System.Drawing.Point(8, 32);
			this.rbArray.Name = "rbArray";
			this.rbArray.Size = new System.Drawing.Size(104, 16);
			this.rbArray.TabIndex = 1;
			this.rbArray.Text = "Array";
			this.rbArray.CheckedChanged += new System.EventHandler(this.rbArray_CheckedChanged);
			// 
			// lvValue
			// 
			this.lvValue.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																					  this.clhIndex,
																					  this.clhValue,
																					  this.clhType});
			this.lvValue.ContextMenu = this.cmAddElement;
			this.lvValue.FullRowSelect = true;
			this.lvValue.GridLines = true;
			this.lvValue.Location = new System.Drawing.Point(144, 16);
			this.lvValue.Name = "lvValue";
			this.lvValue.Size = new System.Drawing.Size(448, 344);
			this.lvValue.TabIndex = 2;
			this.lvValue.View = System.Windows.Forms.View.Details;
			this.lvValue.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lvValue_MouseDown);
			this.lvValue.ItemActivate += new System.EventHandler(this.lvValue_Activated);
			this.lvValue.SelectedIndexChanged += new System.EventHandler(this.lvValue_SelectedIndexChanged);
			// 
			// clhIndex
			// 
			this.clhIndex.Text = "Index";
			this.clhIndex.Width = 40;
			// 
			// clhValue
			// 
			this.clhValue.Text = "Value";
			this.clhValue.Width = 302;
			// 
			// clhType
			// 
			this.clhType.Text = "Type";
			this.clhType.Width = 100;
			// 
			// cmAddElement
			// 
			this.cmAddElement.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this.miAddElement,
																						 this.menuItem1,
																						 this.miRemoveElement});
			// 
			// miAddElement
			// 
			this.miAddElement.Index = 0;
			this.miAddElement.Text = "Add Element";
			this.miAddElement.Click += new System.EventHandler(this.miAddElement_Click);
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 1;
			this.menuItem1.Text = "-";
			// 
			// miRemoveElement
			// 
			this.miRemoveElement.Index = 2;
			this.miRemoveElement.Text = "Remove Selected Element";
			this.miRemoveElement.Click += new System.EventHandler(this.miRemoveElement_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(8, 192);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(128, 32);
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Location = new System.Drawing.Point(8, 136);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(128, 32);
			this.btnOK.TabIndex = 5;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// cobType
			// 
			this.cobType.Location = new System.Drawing.Point(8, 96);
			this.cobType.MaxDropDownItems = 18;
			this.cobType.Name = "cobType";
			this.cobType.Size = new System.Drawing.Size(128, 21);
			this.cobType.TabIndex = 6;
			this.cobType.SelectedIndexChanged += new System.EventHandler(this.cobType_SelectedIndexChanged);
			// 
			// EditObjectValue
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(600, 365);
			this.Controls.Add(this.cobType);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.lvValue);
			this.Controls.Add(this.groupBox1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "EditObjectValue";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "EditSimple and Array Values";
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();		
		}

		/// <summary>
		/// All three handlers call AdaptLvValue, which decides from which button is checked, not
		/// from the sender.
		/// </summary>
		private void rbSimple_CheckedChanged(object sender, System.EventArgs e)
		{
			AdaptLvValue();			
		}

		private void rbArray_CheckedChanged(object sender, System.EventArgs e)
		{
			AdaptLvValue();		
		}

		private void rbStruct_CheckedChanged(object sender, System.EventArgs e)
		{
			AdaptLvValue();		
		}
		/// <summary>
		/// initializes the ListView control depending on the type of the object
		/// </summary>
		private void AdaptLvValue()
		{
			// Each shape gives its rows a fixed sub-item count: 3 for struct, 2 for array and 1
			// for simple. lvValue_MouseDown and ValueAsSimple use that count to tell the shapes
			// apart.
			if(rbStruct.Checked)
			{
				lvValue.Size = new Size(448, 344);
				lvValue.LabelEdit = false;
				lvValue.GridLines = true;
				lvValue.Columns.Clear();
				lvValue.Columns.AddRange(new ColumnHeader[] {clhIndex, clhValue, clhType});
				clhIndex.Width = 40;
				clhValue.Width = 302;
				clhType.Width = 100;

				cobType.Enabled = false;

				ValueAsStruc();
			}
			else if(rbArray.Checked)
			{
				lvValue.Size = new Size(448, 344);
				lvValue.GridLines = true;
				lvValue.LabelEdit = false;
				lvValue.Columns.Clear();
				lvValue.Columns.AddRange(new ColumnHeader[] {clhIndex, clhValue});
				clhIndex.Width = 40;
				clhValue.Width = 402;

				cobType.Enabled = true;

				ValueAsArray();
			}
			else
			{
				lvValue.Size = new Size(448, 40);
				lvValue.GridLines = false;
				// Lets the single value be typed straight into the row.
				// cobType_SelectedIndexChanged reads that text and converts it.
				lvValue.LabelEdit = true;
				lvValue.Columns.Clear();
				lvValue.Columns.AddRange(new ColumnHeader[] {clhValue});
				clhValue.Width = 442;

				cobType.Enabled = true;

				ValueAsSimple();
			}
		}
		/// <summary>
		/// initializes the simple value
		/// </summary>
		private void ValueAsSimple()
		{
			if(Value.GetType().IsArray && ((Array)Value).Length > 0)
			{
				// The rows still show the previous shape here, because they are cleared only
				// further down. More than two sub-items means the struct shape, where Value is
				// object[]. Otherwise Value may be a typed array such as int[], which cannot be
				// cast to object[], so it is copied through an ArrayList.
				if(lvValue.Items[0].SubItems.Count > 2)
				{
					Value = ((object[])Value)[0];
				}
				else
				{
					ArrayList list = new ArrayList();
					list.AddRange((Array)Value);
					Value = list[0];
				}
			}

			lvValue.Items.Clear();
			lvValue.Items.Add(Value.ToString());
			// Selecting the matching type fires cobType_SelectedIndexChanged, which converts the
			// row text again.
			string type = OPCDX.Type.GetName(Value);
			for(int i=0;i<allTypes.Length;i++)
			{
				if(type == allTypes[i])
				{
					cobType.SelectedIndex = i;
					break;
				}
			}
		}
		/// <summary>
		/// initializes the array of values
		/// </summary>
		private void ValueAsArray()
		{
			ArrayList list = new ArrayList();
			Type type = Value.GetType();
			// A single value becomes a one-element array.
			if(!type.IsArray)
				list.Add(Value);
			else
				list.AddRange((Array)Value);

			int index = 0;
			// The first element's runtime type becomes the array's element type. Every other
			// element is converted to it. An empty array keeps its element type.
			type = list.Count > 0 ? list[0].GetType() : type.GetElementType();

			lvValue.Items.Clear();

			ArrayList newList = new ArrayList();
			foreach(object value in list)
			{
				// Example: for {1, 2.5} the type is int, so 2.5 is passed to
				// OPCDX.Convert.ChangeType with the qualified name of int. The row shows the
				// element before conversion.
				if(type != value.GetType())
					newList.Add(OPCDX.Convert.ChangeType(value, OPCDX.Type.GetQName(type)));
				else
					newList.Add(value);

				// The list was cleared above and rows are added in order, so index equals the row
				// position that Items[index] needs.
				lvValue.Items.Add(index.ToString());
				lvValue.Items[index].SubItems.Add(value.ToString());
				lvValue.Items[index].Text = index.ToString();
				index++;
			}	
			// Builds a typed array such as int[], so code that needs object[] copies it through an
			// ArrayList.
			Value = newList.ToArray(type);
		}
		/// <summary>
		/// initializes the array of anyType values
		/// </summary>
		private void ValueAsStruc()
		{
			// Copies into an object[], e.g. int[]{1,2} becomes object[]{1,2}, so the object[]
			// casts in the click, add and remove handlers work.
			ArrayList list = new ArrayList();
			if(!Value.GetType().IsArray)
			{	
				list.Add(Value);
			}
			else
			{
				ArrayList oldList = new ArrayList();
				oldList.AddRange((Array)Value);
				foreach(object o in oldList)
				{
					list.Add(o);
				}
			}

			Value = list.ToArray();
			lvValue.Items.Clear();
			for(int i=0;i<list.Count;i++)
			{
				lvValue.Items.Add(i.ToString());
				lvValue.Items[i].SubItems.Add(list[i].ToString());
				string type = OPCDX.Type.GetName(list[i]);
				lvValue.Items[i].SubItems.Add(type);
			}
		}

		private void cobType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Also fires when code sets SelectedIndex. The struct shape disables the combo box and
			// is not handled here.
			if(lvValue.Items.Count > 0)
			{
				if(rbSimple.Checked)
				{
					string text = lvValue.Items[0].Text;
					// On a null result the old Value stays. The row is then rewritten from Value,
					// so it shows what is stored.
					object o = OPCDX.Convert.ChangeType(text, allTypesQN[cobType.SelectedIndex]);					
					if(o != null)
						Value = o;
					lvValue.Items[0].Text = Value.ToString();
				}
				else if(rbArray.Checked)
				{
					ArrayList list = new ArrayList();
					list.AddRange((Array)Value);
					ArrayList newList = new ArrayList();
					for(int i=0;i<list.Count;i++)
					{
						newList.Add(OPCDX.Convert.ChangeType(list[i], 
							allTypesQN[cobType.SelectedIndex]));
						// An element that does not convert keeps the array as it is, and the type
						// shown goes back to the element's type, which lists the rows again.
						if(newList[i] == null)
						{
							cobType.SelectedIndex = Array.IndexOf(allTypes, OPCDX.Type.GetName(list[i]));
							return;
						}
						// Clearing and then setting SubItems[0] rebuilds the row as its index plus
						// the converted value.
						lvValue.Items[i].SubItems.Clear();
						lvValue.Items[i].SubItems[0].Text = i.ToString();
						lvValue.Items[i].SubItems.Add(newList[i].ToString());
					}
					// The new array takes the system type of the chosen qualified name.
					Value = newList.ToArray(
						OPCDX.Type.GetSystemType(allTypesQN[cobType.SelectedIndex]));
				}
			}
		}

		private void lvValue_SelectedIndexChanged(object sender, System.EventArgs e)
		{
		}

		private void lvValue_Activated(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Every button records itemIndex, but only buttons other than the right one open an
		/// editor. The row's sub-item count picks the editor: struct rows open a nested
		/// EditObjectValue, so an element can itself be an array; array rows and the simple row
		/// open EditValueVO.
		/// </summary>
		private void lvValue_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			ListViewItem item = lvValue.GetItemAt(e.X, e.Y);
			if(item == null) return;
			
			itemIndex = item.Index;
			if(e.Button != MouseButtons.Right)
			{
				System.Windows.Forms.DialogResult result = System.Windows.Forms.DialogResult.OK;
				if(item.SubItems.Count > 2)
				{
					EditObjectValue frmEditVal = new EditObjectValue(((object[])Value)[itemIndex]);
					result = frmEditVal.ShowDialog();
					if(result == DialogResult.OK)
					{
						((object[])Value)[itemIndex] = frmEditVal.Value;
						lvValue.Items[itemIndex].SubItems.Clear();
						lvValue.Items[itemIndex].SubItems[0].Text = itemIndex.ToString();
						lvValue.Items[itemIndex].SubItems.Add(frmEditVal.Value.ToString());
						lvValue.Items[itemIndex].SubItems.Add(OPCDX.Type.GetName(frmEditVal.Value));
					}
					// A form shown with ShowDialog is not disposed when it closes, so each nested
					// editor is disposed here.
					frmEditVal.Dispose();
				}
				else if(item.SubItems.Count > 1)
				{
					ArrayList valueList = new ArrayList();
					// Copied because Value may be a typed array that cannot be indexed as
					// object[].
					valueList.AddRange((Array)Value);
					EditValueVO frmEditVal = new EditValueVO(valueList[itemIndex]);
					result = frmEditVal.ShowDialog();
					if(result == DialogResult.OK)
					{
						lvValue.Items[itemIndex].SubItems.Clear();
						lvValue.Items[itemIndex].SubItems[0].Text = itemIndex.ToString();
						lvValue.Items[itemIndex].SubItems.Add(frmEditVal.NewVal.ToString());
						valueList[itemIndex] = frmEditVal.NewVal;
						// Rebuilds Value using the edited element's runtime type as the element
						// type.
						Value = valueList.ToArray(frmEditVal.NewVal.GetType());
					}
					frmEditVal.Dispose();
				}
				else
				{
					EditValueVO frmEditVal = new EditValueVO(Value);
					result = frmEditVal.ShowDialog();
					if(result == DialogResult.OK)
					{
						lvValue.Items[0].Text = frmEditVal.NewVal.ToString();
						Value = frmEditVal.NewVal;
					}
					frmEditVal.Dispose();
				}
			}
		}

		private void miAddElement_Click(object sender, System.EventArgs e)
		{
			// A simple value has no elements, and an empty array no element to repeat.
			if(rbSimple.Checked || lvValue.Items.Count == 0)
				return;
			// The new row's label is the old count, which is its index.
			ListViewItem item = lvValue.Items.Add(lvValue.Items.Count.ToString());
			// Shares the last row's value sub-item rather than copying it.
			item.SubItems.Add(lvValue.Items[lvValue.Items.Count-2].SubItems[1]);
			if(rbStruct.Checked)
			{
				item.SubItems.Add(lvValue.Items[lvValue.Items.Count-2].SubItems[2]);

				int length = lvValue.Items.Count;
				// Example: with 3 elements the new array has length 4. Slots 0 to 2 are copied,
				// and slot 3 repeats slot 2 as the same reference.
				object[] newVal = new object[length];
				for(int i=0;i<length-1;i++)
				{
					newVal[i] = ((object[])Value)[i];
				}
				newVal[length-1] = newVal[length-2];
				Value = newVal;
			}
			else
			{
				ArrayList valueList = new ArrayList();
				valueList.AddRange((Array)Value);
				valueList.Add(valueList[valueList.Count-1]);
				// The typed array takes the first element's type.
				Value = valueList.ToArray(valueList[0].GetType());
			}
		}

		private void miRemoveElement_Click(object sender, System.EventArgs e)
		{
			// itemIndex is the row last clicked with any button, so Remove acts on that row and
			// not on the current selection; a simple value has no elements, and a row removed
			// before is gone.
			if(rbSimple.Checked || itemIndex >= lvValue.Items.Count)
				return;
			lvValue.Items.RemoveAt(itemIndex);
			// Renumbers the rows after the removed one. Removing row 1 of 4 turns rows 2 and 3
			// into 1 and 2.
			for(int i=itemIndex;i<lvValue.Items.Count;i++)
				lvValue.Items[i].Text = i.ToString();

			if(rbStruct.Checked)
			{
				int length = ((object[])Value).Length;
				object[] newVal = new object[length-1];
				// k is the next free slot in the shorter array, so every element except the one at
				// itemIndex keeps its order.
				int k = 0;
				for(int i=0;i<length;i++)
				{
					if(i != itemIndex)
					{
						newVal[k] = ((object[])Value)[i];
						k++;
					}
				}
				Value = newVal;
			}
			else
			{
				ArrayList valueList = new ArrayList();
				valueList.AddRange((Array)Value);

				valueList.RemoveAt(itemIndex);

				// The array keeps its element type, also when its last element is removed.
				Value = valueList.ToArray(Value.GetType().GetElementType());
			}
		}
	}
}
