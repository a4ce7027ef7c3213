/*
 * Provides design-time support for a ShortcutBar. A verb adds new panes, a click on the bar
 * selects the item under the mouse, and the host's selection is kept in step with the bar's
 * selected pane in both directions. Initialize caches the host, component-change and selection
 * services and subscribes to their events and to the bar's pane-change and mouse-up events, but
 * only when the designed control is a ShortcutBar. Dispose detaches those handlers. GetHitTest
 * keeps right-clicks away from the default designer menu so that mouse-up can show the pane
 * designer's menu, which holds the move verbs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Design
{
    /// <summary>
    /// Base class for <see cref="ShortcutBar"/> designers.
    /// </summary>
    public class ShortcutBarDesigner : ControlDesigner
    {
        /// <summary>
        /// Built in the constructor, so the verb list exists before Initialize runs.
        /// </summary>
        DesignerVerbCollection verbs;
        ShortcutBar shortcutBar;
        IDesignerHost designerHost;
        IComponentChangeService componentChangeService;
        ISelectionService selectionService;

        /// <summary>
        /// Returning false stops the designer from drawing a drag rectangle when the mouse is
        /// dragged inside the bar.
        /// </summary>
        protected override bool EnableDragRect
        {
            get { return false; }
        }

        public override DesignerVerbCollection Verbs
        {
            get { return verbs; }
        }

        /// <summary>
        /// Exposes the panes as associated components, so host operations on the bar, such as
        /// copying, take its panes along.
        /// </summary>
        public override ICollection AssociatedComponents
        {
            get
            {
                return shortcutBar.Panes;
            }
        }

        public ShortcutBarDesigner()
        {
            verbs = new DesignerVerbCollection();
            verbs.Add(new DesignerVerb("Add ShortcutBar Pane", new System.EventHandler(OnAddShortcutBarPane)));
        }

        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);
            if (Control is ShortcutBar)
            {
                shortcutBar = (ShortcutBar)Control;
                designerHost = (IDesignerHost)GetService(typeof(IDesignerHost));
                componentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
                // Keeps the Panes collection consistent when the user deletes a pane component in
                // the designer.
                componentChangeService.ComponentRemoving += new ComponentEventHandler(OnComponentRemoving);
                selectionService = (ISelectionService)GetService(typeof(ISelectionService));
                selectionService.SelectionChanged += new EventHandler(OnSelectionChanged);
                shortcutBar.SelectedPaneChanged += new EventHandler(OnSelectedPaneChanged);
                shortcutBar.MouseUp += new MouseEventHandler(shortcutBar_MouseUp);
                // Lets controls be dragged and dropped onto the bar in the designer.
                EnableDragDrop(true);
            }
        }

        /// <summary>
        /// Only items that are Components take part in selection. The expand button implements
        /// IShortcutBarItem alone, so it is neither selected nor given a pane menu.
        /// </summary>
        private void shortcutBar_MouseUp(object sender, MouseEventArgs e)
        {
            IShortcutBarItem shortcutBarItem = shortcutBar.HitTest(e.X, e.Y);
            if (shortcutBarItem != null && shortcutBarItem is System.ComponentModel.Component)
            {
                shortcutBar.SelectItem(shortcutBarItem);
                // Skips SetSelectedComponents when the item is already the primary selection,
                // which avoids raising a redundant selection change.
                if (! shortcutBarItem.Equals(selectionService.PrimarySelection))
                    selectionService.SetSelectedComponents(new System.ComponentModel.Component[] { (System.ComponentModel.Component)shortcutBarItem });
            }
            if (e.Button == MouseButtons.Right)
            {
                if (shortcutBarItem is System.ComponentModel.Component)
                {
                    ShortcutBarPaneDesigner shortcutBarPaneDesigner = designerHost.GetDesigner((System.ComponentModel.Component)shortcutBarItem) as ShortcutBarPaneDesigner;
                    if (shortcutBarPaneDesigner != null)
                    {
                        // The mouse point is in bar client coordinates, while the pane designer's
                        // context menu takes screen coordinates, so the point is converted first.
                        Point screenPoint = new Point(e.X, e.Y);
                        screenPoint = shortcutBar.PointToScreen(screenPoint);
                        shortcutBarPaneDesigner.DisplayContextMenu(screenPoint.X, screenPoint.Y);
                    }
                }
            }
        }

		protected override void OnContextMenu(int x, int y)
		{
			base.OnContextMenu (x, y);
		}

		/// <summary>
		/// Detaches every handler added in Initialize, so the services and the bar no longer call
		/// into a disposed designer.
		/// </summary>
		protected override void Dispose (bool disposing)
		{
			componentChangeService.ComponentRemoving -= new ComponentEventHandler(OnComponentRemoving);
			selectionService.SelectionChanged -= new EventHandler(OnSelectionChanged);
			shortcutBar.SelectedPaneChanged -= new EventHandler(OnSelectedPaneChanged);
			shortcutBar.MouseUp -= new MouseEventHandler(shortcutBar_MouseUp);
			base.Dispose (disposing);
		}

        /// <summary>
        /// CreateComponent sites the new pane and gives it a unique name, which becomes its initial
        /// caption. The pane is then appended to Panes and made the selected item.
        /// </summary>
        public void OnAddShortcutBarPane(object sender, EventArgs e)
        {
            ShortcutBarPane firstShortcutBarPane = designerHost.CreateComponent(typeof(ShortcutBarPane)) as ShortcutBarPane;
            firstShortcutBarPane.Text = firstShortcutBarPane.Name;
            shortcutBar.Panes.Add(firstShortcutBarPane);
            shortcutBar.SelectItem(firstShortcutBarPane);
        }

        /// <summary>
        /// The point arrives in screen coordinates. Returning true lets the bar itself receive the
        /// mouse over the gripper or an item, while any other point is left to the designer for
        /// selection and dragging.
        /// </summary>
        protected override bool GetHitTest(Point point)
        {
            Point p = shortcutBar.PointToClient(point);
            if (System.Windows.Forms.Control.MouseButtons != MouseButtons.None) // mouse is 'down'
                p.X += 1;
            if ((System.Windows.Forms.Control.MouseButtons & MouseButtons.Right) != 0) // disable context menu here, handle in shortcutbar_mouseup
                return false;
            if (shortcutBar.GripperRectangle.Contains(p)) 
                return true;
            if (shortcutBar.HitTest(p.X, p.Y) != null)
                return true;
            return false;
        }

        private void OnComponentRemoving(object sender, ComponentEventArgs e)
        {
            // When this pane is removed, we have to make sure to update the
            // Panes collection to remove the ShortcutBarPane as well.
            if (e.Component is ShortcutBarPane)
            {
                ShortcutBarPane pane = (ShortcutBarPane)e.Component;
                // A pane that is not in any bar has no Panes collection to update.
                if (pane.ShortcutBar != null)
                {
                    pane.ShortcutBar.Panes.Remove(pane);
                }
            }
        }

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            // if the new primary selection is a ShortcutBarPane, we
            // want to select it within the shortcut bar
            if (selectionService.PrimarySelection is ShortcutBarPane)
            {
                ShortcutBarPane pane = (ShortcutBarPane)selectionService.PrimarySelection;
                pane.Selected = true;
            }
        }

        private void OnSelectedPaneChanged(object sender, EventArgs e)
        {
            // if our primary designer selection is not in sync with the new
            // SelectedPane, we need to change our primary selection

            if (sender == shortcutBar && shortcutBar.SelectedPane != null)
            {
                selectionService.SetSelectedComponents(new ShortcutBarPane[] { shortcutBar.SelectedPane });
            }
        }
    }
}
