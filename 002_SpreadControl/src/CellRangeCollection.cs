using System;
using System.Collections;

namespace SpreadControl
{
	/// <summary>
	/// The grid's merged blocks. PropertyChange is raised whenever a block is added or removed,
	/// so the grid repaints.
	/// セルブロックのコレクションです。
	/// </summary>
	[Serializable]
	public class CellRangeCollection : CollectionBase
	{
		/// <summary>
		/// プロパティ変更されたときに発生します。
		/// </summary>
		public event EventHandler PropertyChange;

		public int Add(CellRange value)
		{
			return List.Add(value);
		}

		protected override void OnInsertComplete(int index, object value)
		{
			RaisePropertyChange();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			RaisePropertyChange();
		}

		protected override void OnClearComplete()
		{
			RaisePropertyChange();
		}

		private void RaisePropertyChange()
		{
			if (PropertyChange != null)
				PropertyChange(this, EventArgs.Empty);
		}
	}
}
