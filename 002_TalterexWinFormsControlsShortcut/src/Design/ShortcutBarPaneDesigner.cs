using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms.Design;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Design
{
	/// <summary>
	/// Design-time services for the ShortcutBarPane class.
	/// </summary>
    public class ShortcutBarPaneDesigner : ParentControlDesigner
    {
        public override SelectionRules SelectionRules
        {
            // Locked stops the pane from being moved or sized in the designer; its place is set by
            // the bar.
            get { return SelectionRules.Visible | SelectionRules.Locked; }
        }

        public override ICollection AssociatedComponents
        {
            get
            {
                return shortcutBarPane.Controls;
            }
        }

        public override DesignerVerbCollection Verbs
        {
            get { return paneVerbs; }
        }

        /// <summary>
        /// These indexes must match the order of verbs built in Initialize: Move Up first, Move
        /// Down second.
        /// </summary>
        private const int MoveUpItemIndex = 0;
        private const int MoveDownItemIndex = 1;

        private Pen borderPen;
        private ShortcutBarPane shortcutBarPane;
        protected DesignerVerbCollection paneVerbs;

        /// <summary>
        /// Creates a new instance of the ShortcutBarPaneDesigner class.
        /// </summary>
        public ShortcutBarPaneDesigner()
        {
            // The dashed pen is created once per designer instance.
            borderPen = new Pen(SystemBrushes.ControlDarkDark, 1.5f);
            borderPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
        }

        public override void Initialize(System.ComponentModel.IComponent component)
        {
            // Make sure that the object being designed is of the correct type before proceeding.
            base.Initialize(component);
            // base.Initialize runs before these checks, so a bad component is rejected only after
            // the base has seen it.
            if (component == null)
                throw new ArgumentNullException("component");
            if (!(component is ShortcutBarPane))
                throw new ArgumentException("ShortcutBarPaneDesigner can only provide design-time services for classes that descend from ShortcutBarPane.  '" + component.GetType().FullName + "' does not descend from ShortcutBarPane.", "component");
            // Grab a reference to the pane being designed.
            this.shortcutBarPane = (ShortcutBarPane)component;
            // Create the menu items.
            DesignerVerb[] designerVerbs = new DesignerVerb[]
            {
                new DesignerVerb("Move Up", new EventHandler(ShortcutBarPaneDesigner_MovePaneUp)),
                new DesignerVerb("Move Down", new EventHandler(ShortcutBarPaneDesigner_MovePaneDown))
            };
            
            paneVerbs = new DesignerVerbCollection(designerVerbs);
        }

        /// <summary>
        /// Allows re-configuring the properties discovered by the various TypeDescriptor attributes in this designer's target class
        /// </summary>
        /// <param name="properties"></param>
        protected override void PostFilterProperties(System.Collections.IDictionary properties)
        {
            base.PostFilterProperties(properties);
            // Remove some of the IDictionary properties that are not meaningful for a ShortcutBarPane at design time.
            string[] propsToRemove = new string[] { "Dock", "DockPadding", "Anchor", "TabIndex", "TabStop", "Enabled", "Location", "Size" };
            RemovePropertiesFromCollection(properties, propsToRemove);
        }

        internal static void RemovePropertiesFromCollection(IDictionary properties, string[] propsToRemove)
        {
            // Missing keys are skipped, so the list can name properties the dictionary lacks.
            foreach (string s in propsToRemove)
            {
                if (properties.Contains(s))
                    properties.Remove(s);
            }
        }

        protected void ShortcutBarPaneDesigner_MovePaneUp(object sender, EventArgs e)
        {
            // Move Up does nothing for the first pane or a pane not attached to a bar.
            if (this.shortcutBarPane.ShortcutBar != null)
                if (shortcutBarPane.GetPaneIndex() > 0)
                    this.shortcutBarPane.ShortcutBar.ReorderPane(shortcutBarPane, shortcutBarPane.GetPaneIndex() - 1);
        }

        protected void ShortcutBarPaneDesigner_MovePaneDown(object sender, EventArgs e)
        {
            // Move Down does nothing for the last pane; with 3 panes only indexes 0 and 1 can move
            // down.
            if (this.shortcutBarPane.ShortcutBar != null)
                if (shortcutBarPane.GetPaneIndex() < shortcutBarPane.ShortcutBar.Panes.Count - 1)
                    this.shortcutBarPane.ShortcutBar.ReorderPane(shortcutBarPane, shortcutBarPane.GetPaneIndex() + 1);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                borderPen.Dispose();
            base.Dispose(disposing);
        }

        protected override void OnContextMenu(int x, int y)
        {
            // Updates the availability of the verbs
            UpdateVerbsStatus();
            base.OnContextMenu(x, y);
        }

        /// <summary>
        /// A pane that belongs to no bar counts as one of none, so both moves are disabled.
        /// </summary>
        private void UpdateVerbsStatus()
        {
            int paneIndex = shortcutBarPane.GetPaneIndex();
            int paneCnt = shortcutBarPane.ShortcutBar != null ? shortcutBarPane.ShortcutBar.Panes.Count : 0;
            // Enable the appropriate menu commands by setting their Enabled property.
            Verbs[MoveUpItemIndex].Enabled = (paneIndex > 0);
            // With 3 panes, index 2 gets Move Down disabled because 2 < 2 is false.
            Verbs[MoveDownItemIndex].Enabled = (paneIndex < paneCnt - 1);
        }

        /// <summary>
        /// Lets ShortcutBarDesigner open this pane's menu from its right-click handler.
        /// </summary>
        internal void DisplayContextMenu(int x, int y)
        {
            OnContextMenu(x, y);
        }
    }
}
