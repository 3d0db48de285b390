// GalraNo.Controls.NGMenus: draws classic menus (MainMenu, ContextMenu) owner-drawn with a picture area, the
// pictures of an image list and the suite's colours. Written from its callers (the SNOMED browser 246; the EMR
// document dialogs of 201).
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    /// <summary>
    /// Menu painter: AddPicture gives a menu item a picture of ImageList, Start makes every item of a menu
    /// owner-drawn in these colours.
    /// </summary>
    public class NGMenus : Component
    {
        private readonly Hashtable m_Pictures = new Hashtable();

        public NGMenus()
        {
            CheckBoxColor = Color.FromArgb(255, 192, 111);
            DarkCheckBoxColor = Color.FromArgb(254, 128, 62);
            MainColor = SystemColors.Control;
            MenuBgColor = Color.White;
            MenuDarkColor = SystemColors.ActiveCaption;
            MenuDarkColor2 = SystemColors.ActiveCaption;
            MenuLightColor = SystemColors.InactiveCaption;
            MenuLightColor2 = SystemColors.InactiveCaption;
            PictureAreaSize = 24;
            SelectionColor = Color.FromArgb(255, 238, 194);
            TextColor = SystemColors.MenuText;
            TextDisabledColor = SystemColors.GrayText;
            TextFont = SystemInformation.MenuFont;
        }

        public NGMenus(IContainer container) : this()
        {
            if (container != null)
                container.Add(this);
        }

        public Color CheckBoxColor { get; set; }
        public Color DarkCheckBoxColor { get; set; }
        public ImageList ImageList { get; set; }
        public Color MainColor { get; set; }
        public Color MenuBgColor { get; set; }
        public Color MenuDarkColor { get; set; }
        public Color MenuDarkColor2 { get; set; }
        public Color MenuLightColor { get; set; }
        public Color MenuLightColor2 { get; set; }
        /// <summary>Width of the picture strip at the left of each item.</summary>
        public int PictureAreaSize { get; set; }
        public Color SelectionColor { get; set; }
        public Color TextColor { get; set; }
        public Color TextDisabledColor { get; set; }
        public Font TextFont { get; set; }

        /// <summary>Shows the picture of ImageList at that index beside the item.</summary>
        public void AddPicture(MenuItem item, int imageIndex)
        {
            m_Pictures[item] = imageIndex;
        }

        /// <summary>Makes every item of the menu (and of its submenus) owner-drawn by this painter.</summary>
        public void Start(Menu menu)
        {
            foreach (MenuItem item in menu.MenuItems)
            {
                // Top-level items of a main menu stay as the menu bar draws them.
                if (!(menu is MainMenu))
                {
                    item.MeasureItem -= OnMeasureItem;
                    item.DrawItem -= OnDrawItem;
                    item.OwnerDraw = true;
                    item.MeasureItem += OnMeasureItem;
                    item.DrawItem += OnDrawItem;
                }
                Start(item);
            }
        }

        private void OnMeasureItem(object sender, MeasureItemEventArgs e)
        {
            var item = (MenuItem)sender;
            if (item.Text == "-")
            {
                e.ItemHeight = 3;
                e.ItemWidth = PictureAreaSize;
                return;
            }
            SizeF size = e.Graphics.MeasureString(item.Text.Replace("&", ""), TextFont);
            e.ItemHeight = Math.Max(PictureAreaSize, (int)Math.Ceiling(size.Height) + 4);
            e.ItemWidth = PictureAreaSize + 8 + (int)Math.Ceiling(size.Width) + 16;
        }

        private void OnDrawItem(object sender, DrawItemEventArgs e)
        {
            var item = (MenuItem)sender;
            Rectangle bounds = e.Bounds;
            var picture = new Rectangle(bounds.X, bounds.Y, PictureAreaSize, bounds.Height);
            using (var back = new SolidBrush(MenuBgColor))
                e.Graphics.FillRectangle(back, bounds);
            using (var strip = new LinearGradientBrush(new Rectangle(picture.X, picture.Y, Math.Max(1, picture.Width), Math.Max(1, picture.Height)),
                MenuLightColor2, MenuDarkColor2, LinearGradientMode.Horizontal))
                e.Graphics.FillRectangle(strip, picture);

            if (item.Text == "-")
            {
                using (var line = new Pen(MenuDarkColor))
                    e.Graphics.DrawLine(line, bounds.X + PictureAreaSize + 4, bounds.Y + 1, bounds.Right, bounds.Y + 1);
                return;
            }

            bool selected = (e.State & DrawItemState.Selected) == DrawItemState.Selected && item.Enabled;
            if (selected)
            {
                using (var fill = new SolidBrush(SelectionColor))
                    e.Graphics.FillRectangle(fill, bounds.X + 1, bounds.Y + 1, bounds.Width - 2, bounds.Height - 2);
                using (var border = new Pen(MenuDarkColor))
                    e.Graphics.DrawRectangle(border, bounds.X + 1, bounds.Y + 1, bounds.Width - 3, bounds.Height - 3);
            }

            if (item.Checked)
            {
                var box = new Rectangle(picture.X + 2, picture.Y + 2, picture.Width - 4, picture.Height - 4);
                using (var fill = new SolidBrush(selected ? DarkCheckBoxColor : CheckBoxColor))
                    e.Graphics.FillRectangle(fill, box);
            }
            if (m_Pictures.ContainsKey(item) && ImageList != null)
            {
                int index = (int)m_Pictures[item];
                if (index >= 0 && index < ImageList.Images.Count)
                {
                    Image image = ImageList.Images[index];
                    int x = picture.X + (picture.Width - image.Width) / 2;
                    int y = picture.Y + (picture.Height - image.Height) / 2;
                    if (item.Enabled)
                        e.Graphics.DrawImage(image, x, y, image.Width, image.Height);
                    else
                        ControlPaint.DrawImageDisabled(e.Graphics, image, x, y, MenuBgColor);
                }
            }

            var text = new Rectangle(bounds.X + PictureAreaSize + 8, bounds.Y, bounds.Width - PictureAreaSize - 8, bounds.Height);
            using (var format = new StringFormat { LineAlignment = StringAlignment.Center, HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show })
            using (var brush = new SolidBrush(item.Enabled ? TextColor : TextDisabledColor))
                e.Graphics.DrawString(item.Text, TextFont, brush, text, format);
        }
    }
}
