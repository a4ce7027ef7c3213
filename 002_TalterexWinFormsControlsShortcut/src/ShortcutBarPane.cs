using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Summary description for ShortcutBarPane.
	/// </summary>
	[ToolboxItem(false)]
	[Designer(typeof (Talterex.WinForms.Controls.ShortcutBarBase.Design.ShortcutBarPaneDesigner))]
	[DesignTimeVisible(true)]
	public class ShortcutBarPane : UserControl, IShortcutBarItem
	{
		private Container components;
		
		private bool isHidden = false;
		private bool isExpanded = false;
		
		private Image smallImage = null;
		private Image largeImage = null;
		
		internal ShortcutBar shortcutBar = null;

		#region Public Properties
		
		/// <summary>
		/// Defines tooltip text for the pane.
		/// </summary>
		[Browsable(true),
		DefaultValue(""),
		Description("Defines tooltip text for the pane.")]
		public string ToolTip
		{ 
			get{return(toolTip);}
			set{toolTip=value;}
		}
		private string toolTip = "";

		/// <summary>
		///  Determines the pane caption visibility.
		/// </summary>
		[Category("Appearance"), 
		Browsable(true),
		Description("Set to true if caption button should be shown. Note that captions are not shown when ShortcutBar.ShowActiveItemOnTop is set"),
		DefaultValue(true)]
		public bool CaptionVisible
		{
			get
			{
				if (this.shortcutBar!=null)
				{
					// When hosted, captions are hidden whenever the bar shows the active item on
					// top or the pane has no child controls, whatever value was stored.
					if (this.shortcutBar.ShowActiveItemOnTop || this.Controls.Count == 0)
						return false;
				}
				// The stored value only takes effect when neither of those conditions holds, or
				// when the pane has no bar.
				return captionVisible;
			}
			set
			{
				this.captionVisible=value;
				this.RepositionShortcutBar();
			}
		}
		private bool captionVisible = true;
		
		/// <summary>
		/// Determines the pane text.
		/// </summary>
		[Browsable(true),
		DefaultValue("")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public override string  Text
		{
			get{return base.Text;}
			set
			{
				base.Text=value;
				this.RepositionShortcutBar();
			}
		}
		private string text="";

		/// <summary>
		/// Determines back color of the shortcut bar.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color BackColor
		{
			get
			{
				// A hosted pane always reports the bar's colour, so a colour set on the pane shows
				// only while it has no bar.
				if (this.shortcutBar!=null)
					return this.shortcutBar.BackColor;
				return base.BackColor;
			}
		
			set{base.BackColor=value;}
		}

		/// <summary>
		/// Determines if pane is hidden or not.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Hidden
		{
			get{return(isHidden);}
			set{isHidden = value;}
		}


		/// <summary>
		/// Determines pane visibility.
		/// </summary>
		[Browsable(true)]
		public bool Visible
		{
			get{return(isVisible);}
			set
			{
				// This only stores the flag and asks the bar to rearrange its panes; the base
				// control's own visibility is not changed here.
				isVisible = value;
				this.RepositionShortcutBar();
			}
		}
		private bool isVisible = true;


		/// <summary>
		/// Determines if pane is expanded or not.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Expanded
		{
			get{return(isExpanded);}
			// Unlike most setters, Expanded and Hidden do not ask the bar to rearrange.
			set{isExpanded = value;}
			
		}

		/// <summary>
		/// Determines if pane is currently selected or not.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool Selected
		{
			get
			{
				if (shortcutBar!=null)
					return shortcutBar.selectedItem == this;
				return false;
			}
			set
			{
				// The assigned value is not read; with a bar this asks it to select this pane, and
				// without one nothing happens.
				if (shortcutBar!=null)
					shortcutBar.SelectItem(this);
			}
		}

		/// <summary>
		/// Determines rectangle inside the shortcut bar
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Rectangle ItemRectangle
		{
			get{return(itemRectangle);}
			set{itemRectangle = value;}
		}
		private Rectangle itemRectangle = new Rectangle(0,0,0,0);
		
		/// <summary>
		/// The image for the pane to show in the bottom line.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(null), 
		Browsable(true),
		Description("The image for the pane to show in the bottom line.")]
		public Image SmallImage
		{
			get{return(smallImage);}
			set
			{
				smallImage = value;
				RepositionShortcutBar();
			}
		}

		/// <summary>
		/// The image for the pane to show when the item is expanded.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(null), 
		Browsable(true),
		Description("The image for the pane to show when the item is expanded.")]
		public Image LargeImage
		{
			get{return(largeImage);}
			set
			{
				largeImage = value;
				RepositionShortcutBar();
			}
		}
		
		/// <summary>
		/// Shortcut bar which contains the pane
		/// </summary>
		[Browsable(false)]
		public ShortcutBar ShortcutBar{get{return(shortcutBar);}}

		#endregion


		#region Constructor

		/// <summary>
		/// Creates <see cref="ShortcutBarPane">ShortcutBarPane</see> instance.
		/// </summary>
		public ShortcutBarPane()
		{
			this.InitializeComponent();
			// No bar is attached yet, so this sets the pane's own colour.
			BackColor = SystemColors.Window;
		}

		#endregion

		#region Reposition shortcut bar pane.

		/// <summary>
		/// Reposition the shortcut bar
		/// </summary>
		private void RepositionShortcutBar()
		{
			// Property setters call this, so they also work before the pane is added to a bar.
			if (shortcutBar != null)
				shortcutBar.Reposition();
		}

		#endregion
		
		#region "Public interface methods"

		/// <summary>
		/// Function is invoked by ShortcutBar to determine if the current shortcutbar item is the expand button.
		/// </summary>
		/// <returns>True if the current item is a the expandbutton otherwise false.</returns>
		public bool IsItemExpandButton()
		{
			// A pane is never the expand button.
			return false;
		}

		#endregion

		/// <summary>
		/// Gets index of the pane inside the shortcut bar.
		/// </summary>
		/// <returns>Pane index.</returns>
		public int GetPaneIndex()
		{
			int i = 0;
			if (this.ShortcutBar != null)
			{
				// Zero-based position in Panes, counting every item before this one; for example,
				// the third item gives 2.
				foreach(IShortcutBarItem item in this.ShortcutBar.Panes)
				{
					if (this.Equals(item))
						return i;
					i++;
				}
			}
			// Also returned when the pane has no bar.
			return -1;
		}


		#region Other

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
				components.Dispose();
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			// 
			// ShortcutBarPane
			// 
			this.Name = "ShortcutBarPane";
		}

		#endregion
	}
}
