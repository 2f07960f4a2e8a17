// Stand-in for DevComponents DotNetBar (a commercial WinForms control library that cannot be had here).
// It holds only what AlveRa's designers use: TextBoxX (a TextBox with two small buttons at its right,
// the first also reached by its shortcut key), ExpandableSplitter (a Splitter that collapses and
// expands its control on a click) and the enums eColorSchemePart, eSplitterStyle, eCornerType, eShortcut.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eColorSchemePart { None, PanelBorder, PanelBackground, ItemText, BarBackground, ItemPressedBackground, ItemPressedBackground2 }

    public enum eSplitterStyle { Office2007 }

    public enum eCornerType { Square }

    // Values are the matching Keys, so a key press compares directly. None: no shortcut.
    public enum eShortcut { None = 0, F4 = (int)Keys.F4 }

    public class ElementStyle
    {
        public string Class { get; set; } = "";
        public eCornerType CornerType { get; set; }
    }

    public class InputButtonSettings
    {
        internal readonly Button Button = new Button { Dock = DockStyle.Right, Width = 18, Visible = false, FlatStyle = FlatStyle.Flat, TabStop = false, Cursor = Cursors.Default };

        public Image Image { get { return Button.Image; } set { Button.Image = value; } }
        public eShortcut Shortcut { get; set; }
        private bool visible;
        public bool Visible { get { return visible; } set { visible = value; Button.Visible = value; } }
    }

    public class ExpandableSplitter : Splitter
    {
        private Point mouseDownAt;

        public Control ExpandableControl { get; set; }
        public bool Expanded { get; private set; } = true;
        /// <summary>
        /// Style and the color and scheme-part properties below are only stored; this stub paints
        /// the splitter with its BackColor alone, unlike DotNetBar, which draws it in the chosen
        /// style with these colors.
        /// </summary>
        public eSplitterStyle Style { get; set; }

        public Color BackColor2 { get; set; }
        public Color ExpandFillColor { get; set; }
        public Color ExpandLineColor { get; set; }
        public Color GripDarkColor { get; set; }
        public Color GripLightColor { get; set; }
        public Color HotBackColor { get; set; }
        public Color HotBackColor2 { get; set; }
        public Color HotExpandFillColor { get; set; }
        public Color HotExpandLineColor { get; set; }
        public Color HotGripDarkColor { get; set; }
        public Color HotGripLightColor { get; set; }

        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public eColorSchemePart ExpandFillColorSchemePart { get; set; }
        public eColorSchemePart ExpandLineColorSchemePart { get; set; }
        public eColorSchemePart GripDarkColorSchemePart { get; set; }
        public eColorSchemePart GripLightColorSchemePart { get; set; }
        public eColorSchemePart HotBackColorSchemePart { get; set; }
        public eColorSchemePart HotBackColor2SchemePart { get; set; }
        public eColorSchemePart HotExpandFillColorSchemePart { get; set; }
        public eColorSchemePart HotExpandLineColorSchemePart { get; set; }
        public eColorSchemePart HotGripDarkColorSchemePart { get; set; }
        public eColorSchemePart HotGripLightColorSchemePart { get; set; }

        public ExpandableSplitter()
        {
            BackColor = SystemColors.ControlDark;
        }

        // A click (press and release at one place) collapses or expands the control; a drag resizes.
        protected override void OnMouseDown(MouseEventArgs e)
        {
            mouseDownAt = e.Location;
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button == MouseButtons.Left && e.Location == mouseDownAt) Toggle();
        }

        public void Toggle()
        {
            if (ExpandableControl == null) return;
            Expanded = !Expanded;
            ExpandableControl.Visible = Expanded;
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    public class TextBoxX : TextBox
    {
        /// <summary>
        /// Border is only stored and does not change how this stub's box is drawn, unlike
        /// DotNetBar, where the border style sets the box's look.
        /// </summary>
        public ElementStyle Border { get; } = new ElementStyle();
        public InputButtonSettings ButtonCustom { get; } = new InputButtonSettings();
        public InputButtonSettings ButtonCustom2 { get; } = new InputButtonSettings();

        public event EventHandler ButtonCustomClick;
        public event EventHandler ButtonCustom2Click;

        public TextBoxX()
        {
            Controls.Add(ButtonCustom2.Button);
            Controls.Add(ButtonCustom.Button);
            ButtonCustom.Button.Click += (s, e) => OnButtonCustomClick(EventArgs.Empty);
            ButtonCustom2.Button.Click += (s, e) => OnButtonCustom2Click(EventArgs.Empty);
        }

        protected virtual void OnButtonCustomClick(EventArgs e) { ButtonCustomClick?.Invoke(this, e); }
        protected virtual void OnButtonCustom2Click(EventArgs e) { ButtonCustom2Click?.Invoke(this, e); }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (ButtonCustom.Shortcut != eShortcut.None && e.KeyData == (Keys)ButtonCustom.Shortcut && ButtonCustom.Visible)
            {
                OnButtonCustomClick(EventArgs.Empty);
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }
    }
}
