/*
 * Implements a shortcut bar control. Panes and an expand button share one ordered item list, and
 * Reposition turns that list into several regions from top to bottom: an area for the selected
 * pane, a draggable gripper, a stack of full-width expanded buttons, and a bottom row of small
 * buttons; items that do not fit are flagged hidden. Layout-affecting setters, pane insertion,
 * removal and reordering, resizing and theme changes all end in Reposition, which does nothing
 * while BeginInit/EndInit calls are outstanding. Mouse handlers turn a gripper drag into
 * desiredGripperPosition, and a press and release on the same item into SelectItem; pressing the
 * expand button instead opens a menu built from the same item list. Painting and gripper height
 * come from a theme object, and fonts are rescaled when the system icon title font size changes.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Collections;
using System.Drawing;
using System.Drawing.Text;

using Talterex.WinForms.Common;
using Talterex.WinForms.Common.Licensing;
using Talterex.WinForms.Controls.ShortcutBarBase.Design;
using Talterex.WinForms.Controls.ShortcutBarBase.Themes;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Defines a user control derived from System.Windows.Forms.UserControl
	/// </summary>
	[ToolboxBitmap(typeof(ToolboxBitmapResolver), "Resources.ShortcutBar.bmp")]
	[Designer(typeof(ShortcutBarDesigner))]
	[DesignTimeVisible(true)]
	[LicenseProvider(typeof(EncryptedFileLicenseProvider))]
	public class ShortcutBar : System.Windows.Forms.UserControl, ISupportInitialize
	{
		/// <summary>
		/// Holds the result of LicenseManager.Validate in the constructor; if validation throws,
		/// the constructor switches to demo mode instead.
		/// </summary>
		[NonSerialized] License license = null;


		/// <summary>
		/// Multiplier for image gamma; the setter accepts only 0.2 to 5.0 inclusive and repaints.
		/// </summary>
		private float imageGamma = 1.0f;

		/// <summary>
		/// Read by CheckSystemFontSize: only StickToSystemFont lets runtime fonts be rescaled when
		/// the system icon title font size changes.
		/// </summary>
		private LargeFontSupportPolicy largeFontSupportType = LargeFontSupportPolicy.StickToSystemFont;

		/// <summary>
		/// Height reserved above the selected pane for its caption, both by Reposition and by
		/// OnPaint. It is static, so the value is shared by every bar.
		/// </summary>
		public static int CaptionHeight = 24;
		/// <summary>
		/// Height of the bottom row of small buttons. Layout adds it to, or subtracts it from,
		/// gripper distances whenever that row is present.
		/// </summary>
		public static int BottomLineHeight = 32;

		private System.ComponentModel.Container components = null;


	/// <summary>
	/// Defines a Image Gamma.
	/// </summary>
		[Category("Appearance")]
		[Browsable(true)]
		[Description("Determines image gamma adjustment.")]
		[DefaultValue(1.0f)]
		public float ImageGamma
		{
			get { return imageGamma; }
			set
			{
				// Out-of-range values throw and leave the current gamma unchanged.
				if (value < 0.2f || value > 5.0f)
					throw new ArgumentException("Argument is out of range", "ImageGamma");

				imageGamma = value;
				Invalidate();
			}
		}

		[DefaultValue(LargeFontSupportPolicy.StickToSystemFont)]
		[Description("Determines how the control treats system DPI value.")]
		[Browsable(true)]
		[Category("Appearance")]
		public LargeFontSupportPolicy LargeFontSupportPolicy { get { return largeFontSupportType; } set { largeFontSupportType = value; } }

		/// <summary>
		/// Ordered list of all panes, followed by the expand button while ShowExpandButton is true.
		/// Its order decides layout order, hit-test priority, and the item indexes stored in menu
		/// MergeOrder.
		/// </summary>
		ArrayList items = new ArrayList();
		/// <summary>
		/// Private window message id that the constructor posts to itself; WndProc answers it with
		/// CheckSystemFontSize once the message loop delivers it.
		/// </summary>
		protected const int FontSizeTestMessage = 1025;

		public int ClientMinimumHeight
		{
			get
			{
				// Zero when there is no selected pane or the pane area is hidden, so the gripper
				// can then move up to the top of the pane area.
				return (SelectedPane != null && clientPaneVisible) ? SelectedPane.MinimumSize.Height : 0;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(false)]
		public ShortcutBarPaneCollection Panes { get { return panes; } }

		/// <summary>
		/// Bounds that Reposition gives the selected pane: from below the caption (or the top
		/// buttons) down to the gripper.
		/// </summary>
		Rectangle paneRectangle = Rectangle.Empty;
		

		/// <summary>
		/// Static nesting counter shared by every ShortcutBar: while any BeginInit is unmatched,
		/// Reposition on every instance returns immediately.
		/// </summary>
		static byte controlIsBeingInitialized = 0;
		
		protected void OnCaptureChanged()
		{
			// Losing mouse capture ends any gripper drag and cancels the pressed item, so a later
			// mouse-up elsewhere selects nothing.
			gripperIsBeingTracked = false;

			if (pressedItem != null)
			{
				pressedItem = null;
				Invalidate();
			}
		}


		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Cursor Cursor
		{
			get { return base.Cursor; }
			set { base.Cursor = value; }
		}

		ShortcutBarPaneCollection panes;
		/// <summary>
		/// Single expand-button item; it sits in items only while ShowExpandButton is true, and
		/// LayoutLastRow always pins it to the right end of the bottom row.
		/// </summary>
		IShortcutBarItem expandButton;
		/// <summary>
		/// Enum value that Theme reports; shortcutBarTheme is the object that actually paints.
		/// Inherit lets ThemeManager changes replace that object.
		/// </summary>
		ShortcutBarTheme theme = ShortcutBarTheme.Inherit;
		ShortcutBarThemeBase shortcutBarTheme = null;

		/// <summary>
		/// Distance in pixels from the client bottom up to the top of the gripper that the user or
		/// ExpandedLines requested. CalculateActualGripperPosition clamps it and, unless
		/// AllowFreeResize is set, snaps it to whole rows.
		/// </summary>
		int desiredGripperPosition;
		bool gripperIsBeingTracked;

		[DefaultValue(ShortcutBarTheme.Inherit)]
		[Category("Appearance")]
		[Description("Control theme.")]
		public ShortcutBarTheme Theme
		{
			get
			{
				return theme;
			}
			set
			{
				SetTheme(ShortcutBarThemeBase.CreateTheme(value));
				theme = value;
			}
		}

		/// <summary>
		/// Converts between a row count and desiredGripperPosition. With 32 px items and a theme
		/// gripper of 8 px, setting 3 gives 3*32 + 32 (bottom row) + 8 = 136. Reading back gives
		/// (136 - 8 - 32) / 32 = 3 when the last item is flat.
		/// </summary>
		[Description("Determines the amount of expanded buttons.")]
		[DefaultValue(0)]
		[Browsable(true)]
		public int ExpandedLines
		{
			get
			{
				int TotalHeight = desiredGripperPosition - GetTheme().GetGripperHeight(this);
				
				// If the last item is flat,
				// remove the bottom bar from total height
				if (items.Count > 0 && (!((IShortcutBarItem)(items[items.Count - 1])).Expanded))
				{
					TotalHeight -= BottomLineHeight;
				}

				return TotalHeight / itemSize.Height;
			}

			set
			{
				// Negative values count as zero rows; the bottom row is reserved whenever some
				// panes would not get an expanded row or the expand button occupies it.
				desiredGripperPosition = Math.Max(0, value) * itemSize.Height;

				if (value < panes.Count || showExpandButton)
				{
					desiredGripperPosition += BottomLineHeight;
				}

				desiredGripperPosition += GetTheme().GetGripperHeight(this);
				Reposition();
			}
		}

		bool showExpandButton = true;

		protected int expandedLines = 1;

		[Category("Appearance")]
		[Description("Enables expansion button display.")]
		[DefaultValue(true)]
		[Browsable(true)]
		public bool ShowExpandButton
		{
			get
			{
				return showExpandButton;
			}
			set
			{
				// The expand button is appended at the end of items or removed only on an actual
				// change, so repeated sets never add it twice.
				if (showExpandButton != value)
				{
					if (value)
						items.Add(expandButton);
					else
						items.Remove(expandButton);
				}

				showExpandButton = value;
				Reposition();
			}
		}

		bool showActiveItemOnTop = false;

		[Category("Behavior")]
		[Description("Determines if pane client area is displayed on top or after selected item.")]
		[Browsable(true)]
		[DefaultValue(false)]
		public bool ShowActiveItemOnTop
		{
			get
			{
				return showActiveItemOnTop;
			}
			set
			{
				showActiveItemOnTop = value;
				Reposition();
			}
		}

		bool clientPaneVisible = true;

		[Browsable(true)]
		[Category("Appearance")]
		[Description("Display pane area or hide.")]
		[DefaultValue(true)]
		public bool ClientPaneVisible
		{
			get
			{
				return this.clientPaneVisible;
			}
			set
			{
				this.clientPaneVisible = value;

				// Turning the area off hides the pane at once. Turning it on relies on Reposition
				// to show the pane again if it has controls or the bar is in design mode.
				if (this.SelectedPane != null && !value)
				{
					this.SelectedPane.Hide();
				}

				this.Reposition();
			}
		}

		/// <summary>
		/// When false, CalculateActualGripperPosition snaps the gripper to bottom row plus whole
		/// expanded rows; when true, it keeps the clamped pixel position.
		/// </summary>
		bool allowFreeResize = false;
		[Description("Determines whether gripper is scrolled by items or by pixels.")]
		[Category("Behavior")]
		[Browsable(true)]
		[DefaultValue(false)]
		public bool AllowFreeResize
		{
			get { return this.allowFreeResize; }
			set { this.allowFreeResize = value; }
		}

		/// <summary>
		/// Width is the width of one bottom-row button; height is the height of every row, expanded
		/// or bottom.
		/// </summary>
		Size itemSize = new Size(22, 32);

		[Category("Appearance")]
		[Description("Determines the size of an expanded item.")]
		[DefaultValue(typeof(Size), "22, 32")]
		[Browsable(true)]
		public Size ItemSize
		{
			get
			{
				return itemSize;
			}
			set
			{
				itemSize = value;
				Reposition();
			}
		}

		Size smallImageSize = new Size(16, 16);

		[Description("Determines the size of a bottom line item image.")]
		[Browsable(true)]
		[DefaultValue(typeof(Size), "16, 16")]
		[Category("Appearance")]
		public Size SmallImageSize
		{
			get
			{
				return smallImageSize;
			}
			set
			{
				smallImageSize = value;
				Reposition();
			}
		}

		Size largeImageSize = new Size(24, 24);

		[Description("Determines the size of an expanded item image.")]
		[Browsable(true)]
		[DefaultValue(typeof(Size), "24, 24")]
		[Category("Appearance")]
		public Size LargeImageSize
		{
			get
			{
				return largeImageSize;
			}
			set
			{
				largeImageSize = value;
				Reposition();
			}
		}

		BorderStyle borderStyle = BorderStyle.Fixed;

		[Browsable(true)]
		[Category("Appearance")]
		[DefaultValue(BorderStyle.Fixed)]
		[Description("Determines the style of the control border.")]
		public BorderStyle BorderStyle
		{
			get
			{
				return borderStyle;
			}
			set
			{
				borderStyle = value;
				Reposition();
			}
		}

		#region Colors, fonts etc
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color BackColor { get { return GetTheme().BackColor; } }

		Rectangle gripperRectangle = Rectangle.Empty;

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle GripperRectangle { get { return gripperRectangle; } }

		/// <summary>
		/// May be a pane or any other item; SelectItem never stores the expand button here.
		/// SelectedPane reads it as a pane and returns null otherwise.
		/// </summary>
		internal IShortcutBarItem selectedItem;

		IShortcutBarItem pressedItem;
		IShortcutBarItem hotItem;

		protected Font captionFont = null;
		protected Font paneFont = null;

		[Browsable(true)]
		[Description("The pane selected in the shortcut bar.")]
		public ShortcutBarPane SelectedPane
		{
			get
			{
				// Returns null when the selected item is not a ShortcutBarPane.
				return selectedItem as ShortcutBarPane;
			}

			set
			{
				SelectItem(value);
			}
		}


		protected System.Windows.Forms.ContextMenu expandButtonPopupMenu;

		/// <summary>
		/// Fixed first menu entries (more, fewer, separator, add/remove submenu), re-added to the
		/// popup each time it opens.
		/// </summary>
		protected MenuItem[] expandButtonPopupMenuDefaultItems;

		protected MenuItem addOrRemoveButtonMenuItem;

		[Category("Appearance")]
		[Browsable(true)]
		[Description("The font used to render pane captions.")]
		public System.Drawing.Font CaptionFont { get {return (captionFont == null) ? defaultCaptionFont : captionFont;} set { captionFont = value; Reposition();} }

		protected bool ShouldSerializePaneFont()
		{
			return paneFont != null;
		}

		protected void ResetPaneFont()
		{
			paneFont = null;
		}

		protected bool ShouldSerializeCaptionFont()
		{
			return captionFont != null;
		}

		protected void ResetCaptionFont()
		{
			captionFont = null;
		}

		[Category("Appearance")]
		[Browsable(true)]
		[Description("The font used to render pane buttons.")]
		public System.Drawing.Font PaneFont { get {return paneFont != null ? paneFont : defaultFont;} set { paneFont = value; Reposition(); } }

		public override Font Font
		{
			set
			{
				base.Font = value;

				// The shared default fonts are derived from Font's size, so they are rebuilt
				// whenever a non-null font is assigned.
				if (value != null)
					RecreateFonts();
			}
		}

		#endregion

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new System.Windows.Forms.Control.ControlCollection Controls
		{
			get { return base.Controls; }
		}

		public event EventHandler SelectedPaneChanged;

		public ShortcutBar()
		{
			try
			{
				// Validation that throws, for any reason, disables the control through
				// SetDemoMode.
				license = System.ComponentModel.LicenseManager.Validate(this.GetType(), this);
			}
			catch
			{
				SetDemoMode();
			}

			InitializeComponent();

			// The control paints everything itself and double-buffers; ResizeRedraw repaints on
			// every size change, and OnResize also recalculates the layout.
			SetStyle(
				ControlStyles.UserPaint | 
				ControlStyles.ResizeRedraw |
				ControlStyles.StandardClick |
				ControlStyles.StandardDoubleClick |
				ControlStyles.AllPaintingInWmPaint |
				ControlStyles.DoubleBuffer, true);
			
			// The pane collection calls back into OnPaneInserted and OnPaneRemoved, which keep
			// items and Controls in step with it.
			panes = new ShortcutBarPaneCollection(this);
			expandButton = new ShortcutBarItemExpandButton();
			
			if (showExpandButton)
			{
				items.Add(expandButton);
			}

			// Index positions matter: OnExpandButtonDown enables entries 0 and 1 by index, and
			// entry 3 becomes the "Add or Remove Buttons" parent.
			expandButtonPopupMenuDefaultItems = new MenuItem[] {
				new MenuItem("Show More Buttons", new EventHandler(showMoreButtons_Click)),
				new MenuItem("Show Fewer Buttons", new EventHandler(showFewerButtons_Click)),
				new MenuItem("-"),
				new MenuItem("Add or Remove Buttons")
				};

			addOrRemoveButtonMenuItem = expandButtonPopupMenuDefaultItems[3];

			expandButtonPopupMenu = new System.Windows.Forms.ContextMenu();

			// These subscriptions are removed again in Dispose.
			GlobalEventManager.Instance.IconTitleFontChanged += new EventHandler(GlobalEventManager_IconTitleFontChanged);
			GlobalEventManager.Instance.ThemeChanged += new EventHandler(GlobalEventManager_ThemeChanged);
			RecreateFonts();

			// Reading Handle here creates the window handle so the post succeeds; the font check
			// then runs later, from WndProc.
			Win32API.PostMessage(this.Handle, FontSizeTestMessage, IntPtr.Zero, IntPtr.Zero);

			ThemeManager.ThemeChanged += new EventHandler(ThemeManager_ThemeChanged);
		}

		private void SetDemoMode()
		{
			// Once disabled, the EnabledChanged handler turns Enabled back off each time it is set
			// to true.
			this.Enabled = false;
			this.EnabledChanged += new EventHandler(ShortcutBar_EnabledChanged);
		}

		private void ShortcutBar_EnabledChanged(object sender, EventArgs e)
		{
			if (this.Enabled)
			{
				this.Enabled = false;
			}
		}

		protected void ThemeManager_ThemeChanged(object sender, System.EventArgs e)
		{
			// An explicitly chosen theme is kept; only Inherit follows ThemeManager.
			if (Theme == ShortcutBarTheme.Inherit) 
			{
				SetTheme(ThemeManager.Theme);
			}
		}

		public void SetTheme(PaintTheme theme)
		{
			// Office2003 also serves Default, Natural and Custom; any value not listed falls back
			// to OfficeXP.
			switch (theme)
			{
				case PaintTheme.Office2000:
					SetTheme(new ShortcutBarThemeOffice2000());
					break;
				
				case PaintTheme.OfficeXP:
					SetTheme(new ShortcutBarThemeOfficeXP());
					break;
				
				case PaintTheme.Office2003:
				case PaintTheme.Default:
				case PaintTheme.Natural:
				case PaintTheme.Custom:
					SetTheme(new ShortcutBarThemeOffice2003());
					break;

				case PaintTheme.Office2007:
					SetTheme(new ShortcutBarThemeOffice2007());
					break;

				default:
					SetTheme(new ShortcutBarThemeOfficeXP());
					break;
			}
		}

		public void SetTheme(ShortcutBarThemeBase theme)
		{
			// The new theme rebuilds its fonts, then layout reruns because gripper height comes
			// from the theme. Invalidate(true) also repaints the child panes.
			this.shortcutBarTheme = theme;
			theme.RecreateFonts(this);
			Reposition();	
			this.Invalidate(true);
		}

		public ShortcutBarThemeBase GetTheme()
		{
			// Until a theme object is set, the shared default theme answers every paint and
			// metrics call.
			if (this.shortcutBarTheme == null)
			{
				return ShortcutBarThemeBase.Default;
			}

			return this.shortcutBarTheme;
		}

		public Rectangle GetClientRectangle()
		{
			Rectangle clientRect = ClientRectangle;

			// A fixed border takes one pixel on each side: a 200x400 client becomes (1, 1, 198,
			// 398).
			if (borderStyle == BorderStyle.Fixed)
			{
				clientRect.Inflate(-1, -1);
			}

			return clientRect;
		}

		public IShortcutBarItem GetSelectedItem()
		{
			return selectedItem;
		}


		internal void SelectItem(IShortcutBarItem item)
		{
			// Reselecting the current item does nothing and raises no SelectedPaneChanged.
			if (item == selectedItem)
			{
				return;
			}
			
			// The expand button is never selected; choosing it opens the popup menu and leaves the
			// selection unchanged.
			if (item != null && item.IsItemExpandButton())
			{
				OnExpandButtonDown(item);
				return;
			}
			
			if (selectedItem is ShortcutBarPane)
			{
				((ShortcutBarPane)selectedItem).Hide();
			}
			
			selectedItem = item;
			
			// The new pane is activated only while the pane area is visible; otherwise it stays
			// hidden but still becomes selectedItem.
			if (item is ShortcutBarPane && ClientPaneVisible)
			{
				((ShortcutBarPane)item).Select();
			}

			Reposition();
			OnSelectedPaneChanged();
		}

		public IShortcutBarItem GetPressedItem()
		{
			return pressedItem;
		}

		public IShortcutBarItem GetHotItem()
		{
			return hotItem;
		}

		/// <summary>
		/// Repaints only when the hot item actually changes, which limits mouse-move repaints.
		/// </summary>
		private void SetHotItem(IShortcutBarItem item)
		{
			if (hotItem == item)
				return;

			hotItem = item;
			Invalidate();
		}
	
		public int GetExpandedLinesCount()
		{
			return expandedLines;
		}

		/// <summary>
		/// Counts visible items including the expand button; OnExpandButtonDown subtracts it again.
		/// </summary>
		private int GetVisibleItemsCount()
		{
			int result = 0;
			foreach (IShortcutBarItem item in items)
			{
				if (item.Visible)
				{
					result++;
				}
			}

			return result;
		}

		public IShortcutBarItem HitTest(int x, int y)
		{
			// Returns the first match in items order. Invisible items and items flagged Hidden by
			// LayoutLastRow never respond.
			foreach (IShortcutBarItem item in items)
			{
				if (item.Visible && !item.Hidden && item.ItemRectangle.Contains(x, y))
				{
					return item;
				}
			}

			return null;
		}

		private void UpdateCursor(int x, int y)
		{
			// The gripper cursor takes priority, and stays on during a drag even if the mouse
			// leaves the gripper.
			if (gripperIsBeingTracked || GripperRectangle.Contains(x, y))
			{
				Cursor = Cursors.SizeNS;
			}
			else if (hotItem != null || pressedItem != null)
			{
				Cursor = Cursors.Hand;
			}
			else
			{
				Cursor = Cursors.Default;
			}
		}

		internal delegate bool MenuItemFilter(IShortcutBarItem menuItem);
		
		/// <summary>
		/// Each MenuItem's MergeOrder holds its item's index in items, and i counts filtered-out
		/// items too, so the click handlers can find the item again. This holds only while items is
		/// unchanged.
		/// </summary>
		private MenuItem[] CreateMenuItemArray(MenuItemFilter itemFilter, EventHandler itemAction)
		{
			ArrayList list = new ArrayList(items.Count);
			int i = 0;
			MenuItem menuItem;

			foreach (IShortcutBarItem item in items)
			{
				if (itemFilter == null || itemFilter(item))
				{
					list.Add(menuItem = new MenuItem(item.Text, itemAction));
					menuItem.MergeOrder = i;
				}

				i++;
			}

			return (MenuItem[])list.ToArray(typeof(MenuItem));
		}

		protected Font ResolveCaptionFont()
		{
			if (captionFont != null)
			{
				return captionFont;
			}

			return defaultCaptionFont;
		}

		private static Font defaultFont = null;
		private static Font defaultCaptionFont = null;

		public IShortcutBarItem GetLastExpandedItem()
		{
			IShortcutBarItem expandedItem = null;
			IShortcutBarItem item;

			// Scans from the end, so the result is the lowest visible expanded row, or null when
			// none is expanded.
			for (int i = items.Count - 1; i >= 0; i--)
			{
				item = (IShortcutBarItem)items[i];
				if (item.Expanded && item.Visible)
				{
					expandedItem = item;
					break;
				}
			}

			return expandedItem;
		}

		public void ReorderPane(ShortcutBarPane pane, int newIndex)
		{
			panes.ReorderPane(pane, newIndex);
			// items is rebuilt from the new pane order and the expand button is put back last,
			// because layout and menus follow items order.
			items.Clear();
			items.AddRange(this.panes);

			if (ShowExpandButton)
			{
				items.Add(this.expandButton);
			}

			if (DesignMode)
			{
				// In the designer, reporting a change to Panes lets the new order be serialized.
				PropertyDescriptor pd = TypeDescriptor.GetProperties(this)["Panes"];
				if (pd != null)
				{
					IComponentChangeService changeService = 
						(IComponentChangeService)this.Site.GetService(typeof(IComponentChangeService));

					if (changeService != null)
					{
						changeService.OnComponentChanged(this, pd, null, panes);
					}
				}
			}

			Reposition();

		}

		private void RecreateFonts()
		{
			Font currentFont = this.Font;
			float size = currentFont.Size;

			if (defaultCaptionFont != null)
				defaultCaptionFont.Dispose();

			if (defaultFont != null)
				defaultFont.Dispose();

			// The defaults are static: each call disposes the pair shared by all bars and builds a
			// new one. The caption font is 1.5 times the control font size, so 8.25 gives 12.375.
			defaultCaptionFont = new Font("Arial", 3.0f * size / 2.0f, FontStyle.Bold, currentFont.Unit);

			defaultFont = new Font("Tahoma", size, FontStyle.Bold, currentFont.Unit);

			GetTheme().RecreateFonts(this);
		}

		private void CheckSystemFontSize()
		{
			try
			{
				Win32API.LOGFONT iconTitleLogFont = new Win32API.LOGFONT();
				if (Utils.GetItemIconTitleLogFont(ref iconTitleLogFont))
				{
					// lfHeight is negative when it gives character height, so its negation is the
					// font size that is compared against baseReferencedFontSize.
					int capFontSize = -iconTitleLogFont.lfHeight;

					if (capFontSize != baseReferencedFontSize)
					{
						if (DesignMode)
						{
							// In the designer, the new size is written through the property
							// descriptor so it is stored as the reference, with no scaling.
							PropertyDescriptor pd = TypeDescriptor.GetProperties(this)["BaseReferencedFontSize"];
							if (pd != null)
							{
								pd.SetValue(this, capFontSize);
							}
						}
						else if (LargeFontSupportPolicy == LargeFontSupportPolicy.StickToSystemFont)
						{
							// Scale factor from the old reference size to the new one: for example
							// 14 / 11 ≈ 1.27, which turns an 8.25 font into about 10.5.
							float diff = capFontSize / baseReferencedFontSize;
							Font currentFont = this.Font;
				
							// Setting Font also runs RecreateFonts, so the shared default fonts
							// follow the new size.
							this.Font = new Font(currentFont.Name, diff * currentFont.Size, currentFont.Style,		
								currentFont.Unit, currentFont.GdiCharSet, currentFont.GdiVerticalFont);

                            if (captionFont != null)
                            {
                                currentFont = captionFont;
                                captionFont = new Font(currentFont.Name, diff * currentFont.Size, currentFont.Style,
                                    currentFont.Unit, currentFont.GdiCharSet, currentFont.GdiVerticalFont);
                            }

                            if (paneFont != null)
                            {
                                currentFont = paneFont;
                                paneFont = new Font(currentFont.Name, diff * currentFont.Size, currentFont.Style,
                                    currentFont.Unit, currentFont.GdiCharSet, currentFont.GdiVerticalFont);
                            }

							// The new size becomes the reference, so the same system size does not
							// trigger scaling a second time.
							baseReferencedFontSize = capFontSize;
						}
					}
				}
			}
			catch (System.Exception) {}
		}

		/// <summary>
		/// System icon title font size that the current fonts were sized for. It is serialized by
		/// the designer so runtime scaling starts from the design-time size.
		/// </summary>
		float baseReferencedFontSize;

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public float BaseReferencedFontSize
		{
			get {return baseReferencedFontSize; }
			set {baseReferencedFontSize = value; }
		}

		private void InvalidateSubcaptions()
		{
			// Captions placed inside the selected pane draw with font-dependent metrics, so they
			// are repainted after a font change.
			if (SelectedPane != null)
			{
				foreach (Control control in SelectedPane.Controls)
				{
					if (control is ShortcutBarCaption)
					{
						control.Invalidate();
					}
				}
			}
		}

		/// <summary>
		/// Working state for one Reposition pass. currentItemIndex walks itemsToLayout (visible
		/// items only) and consumes items in order: top rows, rows under the gripper, the bottom
		/// row, then hidden ones. currentVerticalPosition is the next free y.
		/// </summary>
		protected struct ShortcutBarLayoutData   
		{
			public Rectangle clientAreaBoundsInternal;
			public int currentVerticalPosition;
			public int currentItemIndex;
			public int itemCount;
			public int itemHeight;
			public int clientLeft;
			public int clientWidth;
			public int gripperHeight;
			public int expandedButtonsAtTheBottom;
			public IShortcutBarItem[] itemsToLayout;
			public int actualGripperPosition;
		};

		private void LayoutExpandedButtons(ref ShortcutBarLayoutData d, IShortcutBarItem itemToStopAfter)
		{
			// Stacks full-width rows from currentVerticalPosition. It stops right after
			// itemToStopAfter, or at the end of the list if that item is not reached.
			while (d.currentItemIndex < d.itemCount)
			{
				IShortcutBarItem item = d.itemsToLayout[d.currentItemIndex];
				
				item.ItemRectangle = new Rectangle(d.clientLeft, d.currentVerticalPosition, d.clientWidth, d.itemHeight);
				item.Hidden = false;
				item.Expanded = true;

				d.currentVerticalPosition += d.itemHeight;

				if (item.Equals(itemToStopAfter))
				{
					d.currentItemIndex += 1;
					return;
				}
				else
				{
					d.currentItemIndex += 1;
				}
			}
		}

		public void Reposition()
		{
			if (controlIsBeingInitialized != 0)
				return;
			
			ShortcutBarLayoutData d = new ShortcutBarLayoutData();
			
			DetermineItemsToLayout(ref d);

			// Ends as the selected item if it is visible, otherwise as the last visible item
			// before it; if nothing is selected, it is the last visible item of all.
			IShortcutBarItem itemAfterSelected = null;
			for (int i = 0, n = items.Count; i < n; i++)
			{
				if (((IShortcutBarItem)items[i]).Visible)
				{
					itemAfterSelected = (IShortcutBarItem)items[i];
				}

				if (items[i].Equals(selectedItem))
				{
					break;
				}
			}

	
			d.clientAreaBoundsInternal = GetClientRectangle();

			d.currentVerticalPosition = d.clientAreaBoundsInternal.Top;
			d.currentItemIndex = 0;
			d.itemCount = d.itemsToLayout.Length;
			d.clientWidth = d.clientAreaBoundsInternal.Width;
			d.clientLeft = d.clientAreaBoundsInternal.Left;
			d.itemHeight = itemSize.Height;

			bool selectedPaneHasControls = this.ClientPaneVisible && SelectedPane != null && SelectedPane.Controls.Count != 0;

			// The pane area is laid out when it is visible and either the active item is not on
			// top or the selected pane has controls. An empty pane in on-top mode gives the whole
			// height to buttons instead.
			if (ClientPaneVisible && (!this.ShowActiveItemOnTop || selectedPaneHasControls))
			{
				if (!this.ShowActiveItemOnTop && SelectedPane != null && SelectedPane.CaptionVisible)
				{
					d.currentVerticalPosition += ShortcutBar.CaptionHeight;
				}

				// In on-top mode, items up to and including the selected one become rows above the
				// pane.
				if (this.ShowActiveItemOnTop && itemAfterSelected != null)
				{
					LayoutExpandedButtons(ref d, itemAfterSelected);
				}


				d.gripperHeight = 0;
				d.gripperHeight = GetTheme().GetGripperHeight(this);

				CalculateActualGripperPosition(ref d);


				// The pane fills from the current position down to the gripper's y, which
				// CalculateActualGripperPosition has already converted to a top-based coordinate.
				paneRectangle = new Rectangle(
					d.clientLeft,
					d.currentVerticalPosition,
					d.clientWidth,
					d.actualGripperPosition - d.currentVerticalPosition);

				gripperRectangle = new Rectangle(
					d.clientLeft,
					d.actualGripperPosition,
					d.clientWidth,
					d.gripperHeight);

				d.currentVerticalPosition = gripperRectangle.Bottom;

				ShortcutBarPane pane = (ShortcutBarPane)selectedItem;

				if (pane != null)
				{
					// Bounds are assigned only on a change, which avoids extra resizing of the
					// pane's child layout.
					if (!paneRectangle.Equals(pane.Bounds))
					{
						pane.Bounds = paneRectangle;
					}

					// A pane with no controls stays hidden at run time, but is shown in the
					// designer so it can be edited.
					if (this.DesignMode || selectedPaneHasControls)
					{
						pane.Show();
					}
				}
			}
			else
			{
				// Without a pane area, expanded rows fill the height, minus a reserved bottom row
				// if not every item fits or the expand button is shown. For example, 400 px with
				// 32 px rows and the row reserved allows 368 / 32 = 11.
				int AvailableItemsCount = d.itemCount - d.currentItemIndex;
				int AvailableHeight = d.clientAreaBoundsInternal.Height / d.itemHeight;

				bool ForceBottomLineGripper = (AvailableHeight < AvailableItemsCount) || this.ShowExpandButton;

				int GripperSize = ForceBottomLineGripper ? BottomLineHeight : 0;
				int AvailableBottomLineHeight = d.clientAreaBoundsInternal.Height - GripperSize;

				d.expandedButtonsAtTheBottom = Math.Min(AvailableItemsCount, AvailableBottomLineHeight / d.itemHeight);

				gripperRectangle = Rectangle.Empty;
			}

			if (d.expandedButtonsAtTheBottom > 0)
			{
				// The stop item is the last of the rows placed under the gripper, so exactly
				// expandedButtonsAtTheBottom items are consumed.
				LayoutExpandedButtons(ref d, d.itemsToLayout[d.currentItemIndex + d.expandedButtonsAtTheBottom - 1]);
			}

			LayoutLastRow(ref d);
			Invalidate();
		}

		private void DetermineItemsToLayout(ref ShortcutBarLayoutData d)
		{
			// Only visible items take part in layout; invisible ones keep their old rectangles but
			// are skipped by HitTest and OnPaint.
			ArrayList visibleItems = new ArrayList();

			foreach (IShortcutBarItem item in items)
			{
				if (item.Visible)
				{
					visibleItems.Add(item);
				}
			}

			d.itemsToLayout = (IShortcutBarItem[])visibleItems.ToArray(typeof(IShortcutBarItem));
		}

		private void LayoutLastRow(ref ShortcutBarLayoutData d)
		{
			// The bottom row sits at the client bottom, but never higher than the gripper's lower
			// edge.
			int BottomLineTop = Math.Max(d.clientAreaBoundsInternal.Bottom - BottomLineHeight, d.actualGripperPosition + d.gripperHeight);

			int RemainingButtonCount = d.itemCount - d.currentItemIndex;

			// Caps the row to the buttons that fit across the width; for example, 198 / 22 = 9.
			int maxexpandedButtonsCount = d.clientWidth / itemSize.Width;

			int ButtonWidth = itemSize.Width;

			int LeftEdge = d.clientAreaBoundsInternal.Right;

			if (RemainingButtonCount > maxexpandedButtonsCount)
			{
				RemainingButtonCount = maxexpandedButtonsCount;
			}

			if (ShowExpandButton)
			{
				// The expand button takes one slot at the far right, and the other buttons are
				// right-aligned to its left.
				RemainingButtonCount -= 1;

				expandButton.ItemRectangle = new Rectangle(
						d.clientAreaBoundsInternal.Right - ButtonWidth,
						BottomLineTop,
						ButtonWidth,
						d.itemHeight);

				LeftEdge -= ButtonWidth;
			}

			int x = LeftEdge - RemainingButtonCount * ButtonWidth;

			while (RemainingButtonCount > 0)
			{
				IShortcutBarItem item = d.itemsToLayout[d.currentItemIndex];

				item.Hidden = false;
				item.Expanded = false;
				item.ItemRectangle = new Rectangle(x, BottomLineTop, ButtonWidth, d.itemHeight);

				RemainingButtonCount -= 1;
				x += ButtonWidth;
				d.currentItemIndex += 1;
			}

			// Every visible item not placed above is flagged Hidden; these are the entries
			// HiddenMenuItemFilter lists in the expand menu.
			while (d.currentItemIndex < d.itemCount)
			{
				IShortcutBarItem item = d.itemsToLayout[d.currentItemIndex];

				item.Hidden = true;

				d.currentItemIndex += 1;
			}
		}

		private void CalculateActualGripperPosition(ref ShortcutBarLayoutData d)
		{
			// minHeight is the lowest y the pane may end at (its top plus its minimum height);
			// maxHeight is the same limit expressed as a distance from the bottom.
			int minHeight = ClientMinimumHeight + d.currentVerticalPosition;

			int maxHeight = d.clientAreaBoundsInternal.Bottom - minHeight;

			int itemsLeft = d.itemCount - d.currentItemIndex;

			if (itemsLeft == 0)
			{
				// With nothing left to place under the gripper, the gripper has no height and sits
				// at the bottom, so the pane takes the rest.
				d.gripperHeight = 0;
				d.expandedButtonsAtTheBottom = 0;
				d.actualGripperPosition = 0;
			}
			else
			{
				int calcGripperPosition = desiredGripperPosition;

				if (calcGripperPosition > maxHeight)
				{
					calcGripperPosition = maxHeight;
				}

				int remainingHeight = calcGripperPosition - d.gripperHeight;

				int AvailableItemsCount = remainingHeight / d.itemHeight;

				// The bottom row is needed when some items would not get a row, or when the expand
				// button must live there.
				bool ForceBottomLineGripper = (AvailableItemsCount < itemsLeft) || this.ShowExpandButton;

				// A single leftover flat item with no expand button gets a full expanded row
				// instead of a bottom row.
				bool onlyFlatButtonLeft = (itemsLeft == 1) && (!showExpandButton);

				if (onlyFlatButtonLeft)
				{
					ForceBottomLineGripper = false;
				}

				int GripperSize = ForceBottomLineGripper ? BottomLineHeight : 0;
				remainingHeight -= GripperSize;
				// For example, a desired 136 with an 8 px gripper and a bottom row leaves 136 - 8
				// - 32 = 96, which gives 3 rows of 32.
				d.expandedButtonsAtTheBottom = remainingHeight / d.itemHeight;

				if (d.expandedButtonsAtTheBottom >= itemsLeft)
				{
					d.expandedButtonsAtTheBottom = itemsLeft;

					// The expand button is counted in itemsLeft but always goes in the bottom row,
					// so it never takes an expanded row.
					if (ShowExpandButton)
					{
						d.expandedButtonsAtTheBottom -= 1;
					}
				}

				if (d.expandedButtonsAtTheBottom < 0)
				{
					d.expandedButtonsAtTheBottom = 0;
				}

				if (onlyFlatButtonLeft)
				{
					d.expandedButtonsAtTheBottom = 1;
				}

				d.actualGripperPosition = calcGripperPosition;

				// Snapping: a desired 150 still yields 32 + 3*32 + 8 = 136, so the gripper lands
				// on row boundaries.
				if (!AllowFreeResize)
					d.actualGripperPosition = GripperSize + d.expandedButtonsAtTheBottom * d.itemHeight + d.gripperHeight;

				if (onlyFlatButtonLeft)
				{
					GripperSize = d.itemHeight;
				}

				// The gripper is kept at least high enough for the bottom row (or the single row)
				// plus itself.
				if (d.actualGripperPosition < GripperSize + d.gripperHeight)
				{
					d.actualGripperPosition = GripperSize + d.gripperHeight;
				}
			}

			if (d.actualGripperPosition > maxHeight)
			{
				d.actualGripperPosition = maxHeight;
			}

			// Converts the distance from the bottom into a y coordinate from the top, which
			// paneRectangle and gripperRectangle use.
			d.actualGripperPosition = d.clientAreaBoundsInternal.Bottom - d.actualGripperPosition;

			// Stores the row count that OnExpandButtonDown and the more/fewer handlers start from.
			expandedLines = d.expandedButtonsAtTheBottom;
		}

		private void PaneItemSelectedByContextMenu(object sender, System.EventArgs e)
		{
			MenuItem menuItem = sender as MenuItem;
			
			if (menuItem != null)
			{
				// MergeOrder holds the item's index in items, set by CreateMenuItemArray.
				SelectItem((IShortcutBarItem)items[menuItem.MergeOrder]);
			}
		}

		private void AddOrRemoveButtonByContextMenu(object sender, System.EventArgs e)
		{
			MenuItem menuItem = sender as MenuItem;
			
			if (menuItem != null)
			{
				IShortcutBarItem item = (IShortcutBarItem)items[menuItem.MergeOrder];
				// Toggles the item's visibility, which is the checked state shown in the "Add or
				// Remove Buttons" submenu.
				item.Visible = !item.Visible;
			}
		}

		private void showMoreButtons_Click(object sender, EventArgs e)
		{
			// Starts from the last laid-out row count, not from desiredGripperPosition, so a step
			// always moves one whole row.
			ExpandedLines = expandedLines + 1;
			Reposition();
		}

		private void showFewerButtons_Click(object sender, EventArgs e)
		{
			ExpandedLines = expandedLines - 1;
			Reposition();
		}

		internal void OnPaneInserted(int index, ShortcutBarPane pane)
		{
			items.Insert(index, pane);
			this.Controls.Add(pane);
			pane.Hide();
			pane.shortcutBar = this;
			
			// The first pane inserted becomes the selection. Each pane starts hidden until it is
			// selected and laid out.
			if (panes.Count == 1)
				SelectItem(pane);

			Reposition();
		}

		internal void OnPaneRemoved(ShortcutBarPane pane)
		{
			// Removing the selected pane leaves nothing selected and raises no
			// SelectedPaneChanged.
			items.Remove(pane);
			if (this.Controls.Contains(pane))
			{
				this.Controls.Remove(pane);
			}

			pane.shortcutBar = null;

			if (selectedItem == pane)
				selectedItem = null;

			Reposition();
		}

		internal void OnRemoveAll()
		{
			// Removes every child control, then every item except the expand button; the loop runs
			// backwards so RemoveAt does not skip entries.
			Controls.Clear();
			selectedItem = null;
			for (int i = items.Count - 1; i >= 0; i--)
			{
				if (!((IShortcutBarItem)items[i]).IsItemExpandButton())
				{
					items.RemoveAt(i);
				}
			}

			Reposition();
		}
		
		protected bool HiddenMenuItemFilter(IShortcutBarItem item)
		{
			return item.Hidden;
		}

		protected bool RegularMenuItemFilter(IShortcutBarItem item)
		{
			return !item.IsItemExpandButton();
		}

		protected virtual void OnExpandButtonDown(IShortcutBarItem item)
		{
			// Derived classes can null the menu to turn the popup off.
			if (expandButtonPopupMenu == null)
				return;

			expandButtonPopupMenu.MenuItems.Clear();
			expandButtonPopupMenu.MenuItems.AddRange(expandButtonPopupMenuDefaultItems);

			// "Show More" is enabled only while some non-expand item has no expanded row; "Show
			// Fewer" only while at least one row is expanded.
			expandButtonPopupMenu.MenuItems[0].Enabled = expandedLines < GetVisibleItemsCount() - (ShowExpandButton ? 1 : 0);
			expandButtonPopupMenu.MenuItems[1].Enabled = expandedLines > 0;

			// The menu opens at the button's top-right corner.
			Point popupPos = new Point(item.ItemRectangle.Right, item.ItemRectangle.Top);

			if (addOrRemoveButtonMenuItem != null)
			{
				MenuItem[] regularMenuItems = CreateMenuItemArray(new MenuItemFilter(RegularMenuItemFilter), new EventHandler(AddOrRemoveButtonByContextMenu));
				if (regularMenuItems.Length > 0)
				{
					foreach (MenuItem menuItem in regularMenuItems)
					{
						// The check mark mirrors Visible, so the submenu shows which buttons are
						// currently on the bar.
						menuItem.Checked = ((IShortcutBarItem)items[menuItem.MergeOrder]).Visible;
					}

					addOrRemoveButtonMenuItem.MenuItems.Clear();
					addOrRemoveButtonMenuItem.MenuItems.AddRange(regularMenuItems);
				}
			}
			
			// Items pushed out of the bottom row by width are offered here, and choosing one
			// selects it.
			MenuItem[] hiddenMenuItems = CreateMenuItemArray(new MenuItemFilter(HiddenMenuItemFilter), new EventHandler(PaneItemSelectedByContextMenu));
			if (hiddenMenuItems.Length > 0)
			{
				expandButtonPopupMenu.MenuItems.Add(new MenuItem("-"));
				expandButtonPopupMenu.MenuItems.AddRange(hiddenMenuItems);
			}

			expandButtonPopupMenu.Show(this, popupPos);
		}

		/// <summary>
		/// Redraws control.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
			ShortcutBarThemeBase theme = GetTheme();

			// Drawing order: background, gripper, caption, items, then the frame last so it lies
			// over everything else.
			theme.FillShortcutBar(e.Graphics, this);

			if (selectedItem is ShortcutBarPane && ClientPaneVisible)
			{
				// The gripper is drawn only when it has height; CalculateActualGripperPosition
				// sets the height to zero when no items lie below the pane.
				if (gripperRectangle.Height > 0)
				{
					theme.DrawGripper(e.Graphics, this);
				}
				
				ShortcutBarPane selectedPane = (ShortcutBarPane)selectedItem;

				if (selectedPane.CaptionVisible)
				{
					Rectangle clientRect = GetClientRectangle();
					// CaptionHeight is the height Reposition reserves above the pane.
					theme.DrawPaneCaption(e.Graphics, selectedPane.Text, new Rectangle(clientRect.Left, clientRect.Top, clientRect.Width, CaptionHeight), ResolveCaptionFont());
				}
			}
				
			// Items are drawn from last to first.
			for (int i = items.Count - 1; i >= 0; i--)
			{
				IShortcutBarItem item = (IShortcutBarItem)items[i];
				
				if (item.Visible && !item.Hidden)
				{
					theme.DrawShortcutItem(e.Graphics, this, item);
				}
			}

			if (borderStyle == BorderStyle.Fixed)
			{
				theme.DrawShortcutBarFrame(e.Graphics, this);
			}
		}

		/// <summary>
		/// Adjusts colors on color change.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnSystemColorsChanged(EventArgs e)
		{
			// System color changes reach the theme's cached metrics before the repaint.
			GetTheme().RefreshMetrics();
			Invalidate();
		}

		/// <summary>
		/// Adjusts the size in real-time.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			Reposition();
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			if (e.Button == MouseButtons.Middle)
			{
				// A middle click rechecks the system font size by hand.
				CheckSystemFontSize();
			}

			if (e.Button != MouseButtons.Left)
			{
				return;
			}

			if (gripperRectangle.Contains(e.X, e.Y))
			{
				// Capture keeps mouse moves coming during the drag, even outside the control.
				gripperIsBeingTracked = true;
				Capture = true;
				return;
			}

			IShortcutBarItem item = HitTest(e.X, e.Y);
			if (item != null)
			{
				pressedItem = item;
				Invalidate();
				Capture = true;
			}
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove (e);
			
			if (gripperIsBeingTracked)
			{
				int newGripperPosition = e.Y;
				// Half the gripper height, so the mouse stays on the gripper's middle.
				int gripperSize = GetTheme().GetGripperHeight(this) >> 1;

				if (SelectedPane != null)
				{
					// The drag cannot shrink the pane below its MinimumSize.
					int minHeight = SelectedPane.MinimumSize.Height + SelectedPane.Top + gripperSize;
				
					if (newGripperPosition < minHeight)
					{
						newGripperPosition = minHeight;
					}
				}

				// Stores the mouse y as a distance from the bottom. With a 400 px height, y = 250
				// and an 8 px gripper, the result is 400 - 250 + 4 = 154, which snaps to 136
				// unless AllowFreeResize is set.
				desiredGripperPosition = ClientRectangle.Height - newGripperPosition + gripperSize;
				Reposition();
			}
			else
			{
				IShortcutBarItem item = HitTest(e.X, e.Y);
				
				if (item != hotItem)
				{
					SetHotItem(item);
				}
				
				if (item != toolTipItem)
				{
					toolTipItem = item;
					
					if (toolTip != null)
					{
						toolTip.RemoveAll();
					}
					
					// Tooltips are shown only for flat bottom-row items, which draw no text;
					// expanded rows already show their caption.
					if (toolTipItem != null && !toolTipItem.Expanded && toolTipItem.Text != null && toolTipItem.Text.Length > 0)
					{
						if (toolTip == null)
						{
							toolTip = new ToolTip();
						}
						
						string toolTipText = string.Empty;
						
						// A pane's own ToolTip text is used first; when it is empty, the item text
						// is used.
						if (item is ShortcutBarPane)
						{
							toolTipText = ((ShortcutBarPane)item).ToolTip;
						}

						if (toolTipText.Length == 0)
							toolTipText = item.Text;

						toolTip.SetToolTip(this, toolTipText);
					}
				}
			}


			UpdateCursor(e.X, e.Y);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp (e);
			gripperIsBeingTracked = false;

			IShortcutBarItem item = pressedItem;
			pressedItem = null;
			Capture = false;

			if (item != null)
			{
				// Selection happens only when the button is released over the same item it was
				// pressed on, so dragging off cancels the click.
				if (HitTest(e.X, e.Y) == item)
				{
					SelectItem(item);
				}

				Invalidate();
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			SetHotItem(null);
			toolTipItem = null;
			
			if (toolTip != null)
			{
				toolTip.RemoveAll();
			}

			// Coordinates of -1 lie outside the gripper, so only a running drag keeps the sizing
			// cursor.
			UpdateCursor(-1, -1);
		}

		protected override void OnParentChanged(EventArgs e)
		{
			// The constructor makes the handle before the bar has a parent. It is dropped, so the
			// parent makes it again inside itself when its own handle is made.
			if (IsHandleCreated && Parent != null && !Parent.IsHandleCreated)
				DestroyHandle();

			base.OnParentChanged(e);
		}

		protected override void OnCreateControl()
		{
			base.OnCreateControl();
			// The layout reruns once the control is created and its real size is known.
			Reposition();
		}

		protected virtual void OnSelectedPaneChanged()
		{
			if (SelectedPaneChanged != null)
			{
				SelectedPaneChanged(this, EventArgs.Empty);
			}
		}

		protected ToolTip toolTip;
		protected IShortcutBarItem toolTipItem;

		protected void GlobalEventManager_IconTitleFontChanged(object sender, EventArgs e)
		{
			// After the system font changes, the fonts are rescaled first, then the in-pane
			// captions and the bar are repainted.
			CheckSystemFontSize();
			InvalidateSubcaptions();
			Invalidate();
		}

		private void GlobalEventManager_ThemeChanged(object sender, EventArgs e)
		{
			GetTheme().RefreshMetrics();
			Invalidate();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}

				if (toolTip != null)
				{
					toolTip.Dispose();
				}

				if (expandButtonPopupMenu != null)
				{
					expandButtonPopupMenu.Dispose();
				}

				// Detaches from the global and static event sources; otherwise they would keep the
				// disposed bar referenced and keep calling its handlers.
				GlobalEventManager.Instance.IconTitleFontChanged -= new EventHandler(GlobalEventManager_IconTitleFontChanged);
				GlobalEventManager.Instance.ThemeChanged -= new EventHandler(GlobalEventManager_ThemeChanged);
				ThemeManager.ThemeChanged -= new EventHandler(ThemeManager_ThemeChanged);
			}

			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			// 
			// ShortcutBar
			// 
			this.Name = "ShortcutBar";
		}

		protected override void WndProc(ref Message m)
		{
			// Capture loss can come from outside the control, for example another window taking
			// the mouse, so it is caught at the message level rather than on mouse-up.
			if (m.Msg == 533) //captureChanged
			{
				OnCaptureChanged();
			}
			else if (m.Msg == FontSizeTestMessage)
			{
				CheckSystemFontSize();
			}

			// Both handled messages still go on to the default handling.
			base.WndProc (ref m);
		}

		public void BeginInit()
		{
			controlIsBeingInitialized++;
		}

		public void EndInit()
		{
			// Layout runs only when the shared counter returns to zero; the count is clamped so
			// extra EndInit calls cannot leave it below zero.
			controlIsBeingInitialized--;
			if (controlIsBeingInitialized <= 0)
			{
				controlIsBeingInitialized = 0;
				Reposition();
			}
		}
	}

}
