/*
 * Lets the user edit a cell of a details-view ListView in place. Selection or check changes record
 * the sub-item under the last mouse position, and the owner-drawn pass paints that cell orange and
 * stores its column and row index. A click then lays a hidden TextBox over the cell, except in the
 * first column. Enter or a later mouse down ends the edit and raises ItemValueChanged with the
 * text and tags, so handlers can block the write through ChangeCancel. The click reads indices
 * written while drawing, so the Refresh in the selection handlers must run first.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace TableEditor
{
	public class DataListView : ListView
	{
		public delegate void ItemValueChangedEventHandler(object sender, ItemValChangedEventArgs e);

		/// <summary>
		/// Last pointer position, updated by OnMouseMove and used to find which sub-item of a
		/// selected or checked row was hit.
		/// </summary>
		private int mouseX;

		private int mouseY;

		/// <summary>
		/// The cell being edited; drawing compares it by reference, so only this exact sub-item
		/// object is highlighted.
		/// </summary>
		private ListViewItem.ListViewSubItem selSubItem;

		private Rectangle selItemBound;

		private ListViewItem selParentItem;

		/// <summary>
		/// Column and row of selSubItem; these are written only in OnDrawSubItem, not when the cell
		/// is chosen.
		/// </summary>
		private int selItemColunmNum;

		private int selItemLineNum;

		[AccessedThroughProperty("lInputBox")]
		private TextBox _lInputBox;

		private DataListView.ItemValueChangedEventHandler ItemValueChangedEvent;

		public event ItemValueChangedEventHandler ItemValueChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				this.ItemValueChangedEvent = (ItemValueChangedEventHandler)System.Delegate.Combine(this.ItemValueChangedEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				this.ItemValueChangedEvent = (ItemValueChangedEventHandler)System.Delegate.Remove(this.ItemValueChangedEvent, value);
			}
		}

		/// <summary>
		/// The setter moves the KeyDown handler from the old box to the new one, so Enter reaches
		/// lInputBox_KeyDown.
		/// </summary>
		private TextBox lInputBox
		{
			get
			{
				return this._lInputBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				KeyEventHandler handler = new KeyEventHandler(this.lInputBox_KeyDown);
				if (this._lInputBox != null)
				{
					this._lInputBox.KeyDown -= handler;
				}
				this._lInputBox = value;
				if (this._lInputBox != null)
				{
					this._lInputBox.KeyDown += handler;
				}
			}
		}

		public ListViewItem.ListViewSubItem SelectedItem
		{
			get
			{
				return this.selSubItem;
			}
		}

		public DataListView()
		{
			this.lInputBox = new TextBox();
			base.View = View.Details;
			// Owner drawing is needed for OnDrawSubItem to paint the chosen cell.
			base.OwnerDraw = true;
			this.lInputBox.Parent = this;
			this.lInputBox.Hide();
			base.FullRowSelect = true;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// A mouse down while the box is open commits the current text.
			if (this.selSubItem != null && this.lInputBox.Visible)
			{
				this.EndInput();
			}
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
		}

		protected override void OnDrawSubItem(DrawListViewSubItemEventArgs e)
		{
			base.OnDrawSubItem(e);
			if (object.ReferenceEquals(this.selSubItem, e.SubItem))
			{
				// The fill uses the column width rather than the width of e.Bounds.
				e.Graphics.FillRectangle(Brushes.Orange, new Rectangle(e.Bounds.X, e.Bounds.Y, base.Columns[e.ColumnIndex].Width, e.Bounds.Height));
				// OnMouseClick reads these indices to place the box.
				this.selItemColunmNum = e.ColumnIndex;
				this.selItemLineNum = e.ItemIndex;
			}
			else
			{
				e.DrawBackground();
			}
			e.DrawText();
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			this.mouseX = e.X;
			this.mouseY = e.Y;
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			// If the column widths add up past int range, OverflowException is thrown.
			checked
			{
				base.OnMouseClick(e);
				if (this.selSubItem != null)
				{
					// Column 0 is never opened for editing.
					if (this.selItemColunmNum > 0)
					{
						Rectangle itemRect = base.GetItemRect(this.selItemLineNum);
						int left = 0;
						// Left edge is the sum of the widths of all earlier columns plus the row's
						// X; widths 80 and 60 with column 2 give 140 + itemRect.X.
						int lastColumn = this.selItemColunmNum - 1;
						for (int i = 0; i <= lastColumn; i++)
						{
							left += base.Columns[i].Width;
						}
						left += itemRect.X;
						this.lInputBox.Left = left;
						this.lInputBox.Top = itemRect.Y;
						this.lInputBox.Width = base.Columns[this.selItemColunmNum].Width;
						this.lInputBox.Height = itemRect.Height;
						this.lInputBox.Text = this.selSubItem.Text;
						this.lInputBox.Show();
						this.lInputBox.Focus();
						this.lInputBox.SelectAll();
					}
				}
				else
				{
					// With no chosen cell, EndInput only hides the box.
					this.EndInput();
				}
			}
		}

		protected override void OnItemChecked(ItemCheckedEventArgs e)
		{
			base.OnItemChecked(e);
			// Null when the pointer is not over a sub-item; the bounds are then left as they were.
			this.selSubItem = e.Item.GetSubItemAt(this.mouseX, this.mouseY);
			this.selParentItem = e.Item;
			if (this.selSubItem != null)
			{
				this.selItemBound = this.selSubItem.Bounds;
			}
			// Refresh redraws at once, which highlights the cell and updates the column and row
			// indices; clearing the selection leaves only the orange cell marked.
			this.Refresh();
			base.SelectedItems.Clear();
		}

		protected override void OnClick(System.EventArgs e)
		{
			base.OnClick(e);
		}

		protected override void OnItemSelectionChanged(ListViewItemSelectionChangedEventArgs e)
		{
			base.OnItemSelectionChanged(e);
			this.selSubItem = e.Item.GetSubItemAt(this.mouseX, this.mouseY);
			this.selParentItem = e.Item;
			if (this.selSubItem != null)
			{
				this.selItemBound = this.selSubItem.Bounds;
			}
			this.Refresh();
			base.SelectedItems.Clear();
		}

		protected override void OnDrawColumnHeader(DrawListViewColumnHeaderEventArgs e)
		{
			e.DrawDefault = true;
		}

		private void lInputBox_KeyDown(object sender, KeyEventArgs e)
		{
			// Only Enter commits; other keys just type into the box.
			if (e.KeyCode == Keys.Return)
			{
				this.lInputBox.Hide();
				this.EndInput();
			}
		}

		private void EndInput()
		{
			this.lInputBox.Hide();
			// The box is hidden even when nothing is selected.
			if (this.selSubItem == null || this.selParentItem == null)
			{
				return;
			}
			ItemValChangedEventArgs itemValChangedEventArgs = new ItemValChangedEventArgs(this.lInputBox.Text, RuntimeHelpers.GetObjectValue(this.selSubItem.Tag), RuntimeHelpers.GetObjectValue(this.selParentItem.Tag), this.selItemColunmNum);
			DataListView.ItemValueChangedEventHandler itemValueChangedEvent = this.ItemValueChangedEvent;
			if (itemValueChangedEvent != null)
			{
				itemValueChangedEvent(this, itemValChangedEventArgs);
			}
			// If a handler sets ChangeCancel, the cell keeps its old text.
			if (!itemValChangedEventArgs.ChangeCancel)
			{
				this.selSubItem.Text = this.lInputBox.Text;
			}
		}
	}
}
