/*
 * Supplies the default painting for the shortcut bar and the factory that picks a theme object
 * from a ShortcutBarTheme value. A ShortcutBar passes a Graphics and itself to these virtual
 * methods. DrawShortcutItem first calls FillShortcutItemEntry for the background and text colour,
 * then places the image and text, so derived themes can change the fill, caption, gripper and
 * frame methods without touching that layout. Colours live in the ColorScheme instance that
 * RefreshMetrics rebuilds, and SubcaptionFont stays null until RecreateFonts has been called. A
 * static Default instance and the expand-button bitmap are shared by every theme.
 */
using Talterex.WinForms.Controls;
using System.Drawing;
using Talterex.WinForms.Common;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{
    public class ShortcutBarThemeBase
    {

        /// <summary>
        /// Each theme instance owns its own scheme: RefreshMetrics overrides write into it, and the
        /// drawing methods read it at paint time.
        /// </summary>
        public ShortcutBarColorScheme ColorScheme = new ShortcutBarColorScheme();
        #region Static members
        /// <summary>
        /// This static field initializer runs before the static constructor below, which then
        /// relabels the instance as Inherit. CreateTheme(Inherit) hands out this same object, so a
        /// change to its ColorScheme reaches every caller holding it.
        /// </summary>
        internal static ShortcutBarThemeBase Default = new ShortcutBarThemeOffice2000();        
        /// <summary>
        /// Loaded once in the static constructor and drawn at its own size by DrawExpandButton for
        /// every theme.
        /// </summary>
        internal static Bitmap expandButtonBitmap;
        #endregion
        /// <summary>
        /// The enum value this object stands for; each derived constructor overwrites the Custom
        /// value set here.
        /// </summary>
        internal ShortcutBarTheme shortcutBarTheme; 
        public ShortcutBarThemeBase()
        {          
            shortcutBarTheme = ShortcutBarTheme.Custom;                      
            // RefreshMetrics is virtual, so this call runs the most-derived override. In C# the
            // derived field initializers have already run at this point, but the derived
            // constructor bodies have not, so nothing they set is visible to it yet.
            RefreshMetrics();
        }

        /// <summary>
        /// Assigned only by RecreateFonts, which disposes the previous value first.
        /// </summary>
        protected Font subcaptionFont;

        public virtual void FillShortcutBar(Graphics g, ShortcutBar shortcutBar) { }

        public virtual void DrawShortcutBarFrame(Graphics g, ShortcutBar shortcutBar)
        {
            DrawHelpers.Draw3dRect(g, shortcutBar.ClientRectangle, SystemColors.ControlDarkDark, SystemColors.ControlLightLight);
        }

        public virtual void RefreshMetrics()
        {            
            ColorScheme.RefreshColors();
        }

        static ShortcutBarThemeBase()
        {
            ShortcutBarThemeBase.Default.shortcutBarTheme = ShortcutBarTheme.Inherit;
            ShortcutBarThemeBase.expandButtonBitmap = DrawHelpers.LoadBitmap("Talterex.WinForms.Controls.ShortcutBarBase.Resources.ExpandButton.png");
        }

        /// <summary>
        /// Office2000, Office2003 and Office2007 each get a fresh instance, and Inherit returns the
        /// shared Default. Any other value falls through the switch and gets a new OfficeXP theme.
        /// </summary>
        public static ShortcutBarThemeBase CreateTheme(ShortcutBarTheme theme)
        {
            switch (theme)
            {
                case ShortcutBarTheme.Office2000:
                    return new ShortcutBarThemeOffice2000();                
                case ShortcutBarTheme.Office2003:
                    return new ShortcutBarThemeOffice2003();
                case ShortcutBarTheme.Office2007:
                    return new ShortcutBarThemeOffice2007();                          
                case ShortcutBarTheme.Inherit:
                    return Default;
            }            
            return new ShortcutBarThemeOfficeXP();
        }

        /// <summary>
        /// Height in pixels the bar reserves for the gripper; the Office2003 and Office2007 themes
        /// return 7 and 9.
        /// </summary>
        public virtual int GetGripperHeight(ShortcutBar shortcutBar) 
        {
            return 6;
        }

        private void DrawExpandButton(Graphics g, Rectangle rc)
        {
            // Subtracting 8 from the centre on each axis centres an image 16 pixels square; for rc
            // = (0,0,40,30) the bitmap is drawn at (12,7).
            Point expandPoint = new Point(((rc.Left + (rc.Width / 2)) - 8), ((rc.Top + (rc.Height / 2)) - 8));
            g.DrawImage(expandButtonBitmap, expandPoint.X, expandPoint.Y);
        }

        public virtual void DrawShortcutItem(Graphics g, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            // The fill runs first for every item, including the expand button, and the colour it
            // returns is used for the text.
            Color clrText = FillShortcutItemEntry(g, shortcutBar, item);          

            Image image = null;
            Rectangle rcItem = item.ItemRectangle;

            if (item.Expanded)
            {
                // Left margin in pixels. After an image it grows by the image width plus another
                // 5, so the text starts to the right of the image.
                int nItemIndent = 5;

                if (item is ShortcutBarPane)
                {                    
                    // Expanded rows prefer the large image and fall back to the small one; either
                    // is scaled to LargeImageSize.
                    image = ((ShortcutBarPane)item).LargeImage != null 
                                ? ((ShortcutBarPane)item).LargeImage 
                                : ((ShortcutBarPane)item).SmallImage;
                }

                if (image != null)
                {
                    Size size = shortcutBar.LargeImageSize;

                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

                    // The image is centred vertically. With LargeImageSize 24x24 and an item at
                    // Left 0, Top 100, Height 32, it lands at (5,104) and nItemIndent becomes 34.
                    Point location = new Point(rcItem.Left + nItemIndent, rcItem.Top + rcItem.Height / 2 - size.Height / 2);

                    DrawItemImage(g, image, location, size, shortcutBar, item);

                    nItemIndent += 5 + size.Width;
                }

                Rectangle rc = Rectangle.FromLTRB(rcItem.Left + nItemIndent, rcItem.Top, rcItem.Right, rcItem.Bottom);

                using (StringFormat strFormat = StringFormatManager.GetDefaultStringFormat())
                {
                    // Text stays on a single line and is cut with an ellipsis at a word boundary
                    // when it is wider than rc.
                    strFormat.FormatFlags = StringFormatFlags.NoWrap;
                    strFormat.Trimming = StringTrimming.EllipsisWord;
                    using (Brush br = new SolidBrush(clrText))
                        g.DrawString(item.Text, shortcutBar.PaneFont, br, rc, strFormat);
                }
            }
            else
            {
                // The expand button shows only its bitmap, so no pane image is looked up and no
                // text is drawn.
                if (item.IsItemExpandButton())
                {
                    DrawExpandButton(g, rcItem);
                    return;
                }
                
                if (item is ShortcutBarPane)
                {                    
                    // Collapsed items prefer the small image and fall back to the large one,
                    // centring it on both axes at SmallImageSize with no text.
                    image = ((ShortcutBarPane)item).SmallImage != null 
                                ? ((ShortcutBarPane)item).SmallImage 
                                : ((ShortcutBarPane)item).LargeImage;     
                }

                if (image != null)
                {
                    Size size = shortcutBar.SmallImageSize;

                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    Point location = new Point(rcItem.Left + rcItem.Width / 2 - size.Width / 2,
                        rcItem.Top + rcItem.Height / 2 - size.Height / 2);

                    DrawItemImage(g, image, location, size, shortcutBar, item);
                }  
            }
        }

        public virtual void DrawGripper(Graphics g, ShortcutBar shortcutBar) { }
                
        /// <summary>
        /// Paints the item background and returns the colour DrawShortcutItem uses for the text;
        /// the base paints nothing and returns ControlText.
        /// </summary>
        public virtual Color FillShortcutItemEntry(Graphics g, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            return SystemColors.ControlText;
        }

        /// <summary>
        /// Pane caption: a flat dark fill with window-coloured text inset 4 pixels.
        /// DrawPaneItemCaption below uses a 7-pixel inset and a bottom separator line instead.
        /// </summary>
        public virtual void DrawPaneCaption(Graphics g, string text, Rectangle rect, Font font)
        {
            DrawHelpers.FillSolidRect(g, rect, SystemColors.ControlDark);
            Rectangle rc = Rectangle.FromLTRB(rect.Left + 4, rect.Top, rect.Right, rect.Bottom);
            DrawCaptionText(g, text, rc, font, SystemColors.Window);
        }

        public virtual void DrawPaneItemCaption(Graphics g, string text, Rectangle rect, Font font)
        {
            DrawHelpers.FillSolidRect(g, rect, SystemColors.Control);
            DrawHelpers.DrawHorizontalLine(g, rect.Left, rect.Bottom - 1, rect.Width, SystemColors.ControlDark);

            Rectangle rc = Rectangle.FromLTRB(rect.Left + 7, rect.Top, rect.Right, rect.Bottom);
            DrawCaptionText(g, text, rc, font, SystemColors.ControlText);
        }

        /// <summary>
        /// Shared by both caption methods: one line, an ellipsis at a word boundary, and a brush
        /// disposed right after the call.
        /// </summary>
        public virtual void DrawCaptionText(Graphics g, string text, Rectangle rect, Font font, Color color)
        {
            using (StringFormat strFormat = StringFormatManager.GetDefaultStringFormat())
            {
                strFormat.FormatFlags = StringFormatFlags.NoWrap;
                strFormat.Trimming = StringTrimming.EllipsisWord;

                using (Brush br = new SolidBrush(color))
                    g.DrawString(text, font, br, rect, strFormat);
            }
        }

        public virtual void DrawItemImage(Graphics g, Image image, Point location, Size size, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            // A gamma of 1 means no correction, so the image is drawn directly, scaled to size.
            // Any other value goes through ImageAttributes.
            if (shortcutBar.ImageGamma == 1)
            {
                g.DrawImage(image, location.X, location.Y, size.Width, size.Height);
            }
            else
            {
                System.Drawing.Imaging.ImageAttributes imgAttr = new System.Drawing.Imaging.ImageAttributes(); 

                imgAttr.SetGamma(shortcutBar.ImageGamma, System.Drawing.Imaging.ColorAdjustType.Bitmap);

                Rectangle rect = new Rectangle(location, size);

                // This overload maps the whole source image, in pixels, onto rect with the gamma
                // applied to bitmap colours.
                g.DrawImage(image, rect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imgAttr);
                imgAttr.Dispose();
            }
        }

        public virtual void RecreateFonts(ShortcutBar shortcutBar)
        {
            // The font from the previous call is released before a new one is made.
            if (subcaptionFont != null)
                subcaptionFont.Dispose();

            if (shortcutBar != null)
            {
                Win32API.LOGFONT lf = new Win32API.LOGFONT();
                // With a bar, the face name comes from the system icon-title LOGFONT, or from a
                // Tahoma default when that lookup fails. The size and unit come from the bar's own
                // Font, in regular style.
                if (!Utils.GetItemIconTitleLogFont(ref lf))
                    lf = DrawHelpers.CreateDefaultLogFont("Tahoma", 0);

                subcaptionFont = new Font(lf.lfFaceName, shortcutBar.Font.Size, FontStyle.Regular, shortcutBar.Font.Unit);
            }
            else
            {
                // Without a bar, the system icon-title font is used as it is.
                subcaptionFont = Utils.GetItemIconTitleFont();
            }

        }

        public Font SubcaptionFont
        {
            get { return subcaptionFont; }            
        }

        /// <summary>
        /// Background colour of the bar; the Office2003 and Office2007 themes report
        /// SystemColors.Window.
        /// </summary>
        public virtual Color BackColor
        {
            get { return SystemColors.Control; }
        }
    }
}
