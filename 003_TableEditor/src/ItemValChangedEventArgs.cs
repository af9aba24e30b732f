/*
 * Carries one edit from DataListView.EndInput to ItemValueChanged handlers: the entered text, the
 * cell and row tags, and the column index. The ChangeCancel flag can be written by handlers, and
 * the list view reads it afterwards to decide whether to apply the text.
 */
using System.Runtime.CompilerServices;
namespace TableEditor
{
	public class ItemValChangedEventArgs
	{
		private string lInputText;

		private object lTag;

		private object lParentTag;

		private bool lChangeCancel;

		private int lColumnIndex;

		public bool ChangeCancel
		{
			get
			{
				return this.lChangeCancel;
			}
			set
			{
				this.lChangeCancel = value;
			}
		}

		public int ColumnIndex
		{
			get
			{
				return this.lColumnIndex;
			}
		}

		public object Tag
		{
			get
			{
				return this.lTag;
			}
		}

		public object ParentTag
		{
			get
			{
				return this.lParentTag;
			}
		}

		public string InputText
		{
			get
			{
				return this.lInputText;
			}
		}

		public ItemValChangedEventArgs(string setText, object setTag, object setParentTag, int lIndex)
		{
			// The flag starts false, so the edit is applied unless a handler cancels it.
			this.lChangeCancel = false;
			this.lInputText = setText;
			this.lTag = RuntimeHelpers.GetObjectValue(setTag);
			this.lColumnIndex = lIndex;
			this.lParentTag = RuntimeHelpers.GetObjectValue(setParentTag);
		}
	}
}
