/*
 * Renders a caption strip, docked to the top by default, entirely through a shortcut-bar theme.
 * GetTheme looks two parent levels up for a ShortcutBar and uses that bar's theme, falling back to
 * the default theme otherwise. Font, Theme and OnPaint all resolve through GetTheme, so the
 * caption follows whichever bar contains it. DrawAsPaneCaption chooses between the theme's two
 * caption drawing methods. OnPaint passes the theme only text, bounds and font, so the colour and
 * background properties are hidden from the property grid and from serialization.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{

	/// <summary>
	/// Implements a Caption button for a ShortcutBarView item.
	/// </summary>
    [ToolboxBitmap(typeof(ToolboxBitmapResolver), "Resources.ShortcutBarCaption.bmp")]
    public class ShortcutBarCaption : Control
	{
        /// <summary>
        /// False, the default, draws with DrawPaneItemCaption; true draws with DrawPaneCaption.
        /// </summary>
        private bool drawAsPaneCaption;

        /// <summary>
        /// Determines whether the caption is drawn
        /// as a caption for a shortcut bar - or as a topmost
        /// caption for a view.
        /// </summary>
        [
        DefaultValue(false),
        Browsable(true),
        Description("Determines font, colors and style of the caption button."),
        Category("Appearance")
        ]
        public bool DrawAsPaneCaption
        {
            get
            {
                return this.drawAsPaneCaption;
            }
            set
            {
                this.drawAsPaneCaption = value;
                // Repaints so the change of drawing method shows at once.
                Invalidate();
            }
        }

        /// <summary>
        /// The getter reports the theme's subcaption font, so reading Font follows the containing
        /// bar's theme rather than a stored value.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Font Font
        {
            get
            {
                return GetTheme().SubcaptionFont;
            }
        }

        /// <summary>
        /// Determines the visual theme of the caption button.
        /// </summary>
        [
        Description("The style used to render the caption."),
        DefaultValue(ShortcutBarTheme.Inherit),
        Browsable(true),
        ]
        public ShortcutBarTheme Theme
        {
            // Reports the resolved theme's kind; outside a bar this is the default theme's value.
            get
            {
                return GetTheme().shortcutBarTheme;
            }
        }

		public ShortcutBarCaption() : base()
		{
			// User painting with double buffering and AllPaintingInWmPaint lets OnPaint draw the
			// whole strip without flicker, and ResizeRedraw repaints it on every size change.
			SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                ControlStyles.StandardClick | ControlStyles.StandardDoubleClick | ControlStyles.AllPaintingInWmPaint |
                ControlStyles.DoubleBuffer, true);
			// Matches the DefaultValue on Dock, so the designer does not serialize Dock while it
			// stays Top.
			this.Dock = DockStyle.Top;
		}

		public Talterex.WinForms.Controls.ShortcutBarBase.Themes.ShortcutBarThemeBase GetTheme()
		{
			// Example: a caption placed in a pane that sits in a ShortcutBar has the bar as its
			// grandparent, so it uses the bar's theme. The same caption placed directly on a form
			// gets ShortcutBarThemeBase.Default.
			if (Parent != null && Parent.Parent != null && Parent.Parent is Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBar)
			{
				return ((Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBar)Parent.Parent).GetTheme();
			}
			return Themes.ShortcutBarThemeBase.Default;
		}

		protected override void OnPaint(PaintEventArgs e) 
		{
			Talterex.WinForms.Controls.ShortcutBarBase.Themes.ShortcutBarThemeBase theme = GetTheme();
            Font fnt = theme.SubcaptionFont;
            if (fnt == null)
            {
                fnt = this.Font;
            }

            // A single flag selects the theme method, and both methods receive the same text,
            // client rectangle and font.
            if (drawAsPaneCaption)
            {
                theme.DrawPaneCaption(e.Graphics, Text, ClientRectangle, fnt);
            }
            else
            {
                theme.DrawPaneItemCaption(e.Graphics, Text, ClientRectangle, fnt);
            }
		}

        /// <summary>
        /// The theme draws the text, so a text change needs an explicit repaint.
        /// </summary>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate();
        }

        #region 'Stubbed' properties
        /// <summary>
        /// These overrides only pass through to the base control; their attributes hide them from
        /// the designer because painting does not use them.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                base.BackColor = value;
            }
        }



        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Image BackgroundImage
        {
            get
            {
                return base.BackgroundImage;
            }
            set
            {
                base.BackgroundImage = value;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        [DefaultValue(DockStyle.Top)]
        public override DockStyle Dock
        {
            get
            {
                return base.Dock;
            }
            set
            {
                base.Dock = value;
            }
        }
        #endregion
    }
}
