/*
 * Keeps the panes of a ShortcutBar and reports each insertion, removal and clear back to that bar.
 * Add reports insertions itself after List.Add, while removals and clears reach the bar through
 * the CollectionBase completion hooks. ReorderPane sets suppressNotifications during its
 * remove-and-insert, so the bar hears neither step.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	public class ShortcutBarPaneCollection : CollectionBase
	{
		private ShortcutBar shortcutBar;
		protected bool suppressNotifications = false;

		public ShortcutBarPaneCollection(ShortcutBar shortcutBar)
		{
			this.shortcutBar = shortcutBar;
		}
		
		public void Add(ShortcutBarPane pane)
		{
			int index = List.Add(pane);
			
			if (!suppressNotifications)
			{
				// The index that List.Add returns is the pane's new position.
				shortcutBar.OnPaneInserted(index, pane);
			}
		}

		public void AddRange(ShortcutBarPane[] panes)
		{
			foreach (ShortcutBarPane pane in panes)
				this.Add(pane);
		}
		
		public void Remove(ShortcutBarPane pane)
		{
			// The bar is told of this removal by OnRemoveComplete.
			List.Remove(pane);
		}
		
		public ShortcutBarPane this[int index]
		{
			get
			{
				return List[index] as ShortcutBarPane;
			}
		}

		public void CopyTo(ShortcutBarPane[] array, int index)
		{
			List.CopyTo(array, index);
		}
		
		protected override void OnClearComplete()
		{
			if (!suppressNotifications)
			{
				shortcutBar.OnRemoveAll();
			}
		}
		
		protected override void OnRemoveComplete(int index, object value)
		{
			if (!suppressNotifications)
			{
				shortcutBar.OnPaneRemoved((ShortcutBarPane)value);
			}
		}

		public void ReorderPane(ShortcutBarPane pane, int newindex)
		{
			// newindex counts positions after the pane is taken out, so it must stay below Count.
			if (newindex < 0 || newindex >= Count)
				return ;

			suppressNotifications = true ;

			try
			{
				List.Remove(pane);
			
				this.List.Insert(newindex, pane); 
			}
			finally
			{
				// This reset sits in finally so that a failed Remove or Insert cannot leave later
				// changes unreported.
				suppressNotifications = false ;
			}
		}
	}
}
