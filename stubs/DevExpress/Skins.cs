// Stands in for DevExpress WinForms (LookAndFeel, Skins, UserSkins, Customization), written from
// EPCLite's calls: skins are a list of names; the chosen name and palette are kept and readable.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;

namespace DevExpress.LookAndFeel
{
    public class UserLookAndFeel
    {
        string skinName = "DevExpress Style";

        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();

        public event EventHandler StyleChanged;

        /// <summary>
        /// Setting a name raises StyleChanged, but this stub paints no control in another skin,
        /// unlike DevExpress, which restyles its controls.
        /// </summary>
        public string SkinName { get => skinName; set { skinName = value; StyleChanged?.Invoke(this, EventArgs.Empty); } }
        public string ActiveSvgPaletteName { get; set; } = "";
        /// <summary>
        /// The mask colours and UseDefaultLookAndFeel are only stored and have no effect on
        /// drawing.
        /// </summary>
        public Color SkinMaskColor { get; set; }
        public Color SkinMaskColor2 { get; set; }
        public bool UseDefaultLookAndFeel { get; set; } = true;

        public void SetSkinStyle(string skinName, string paletteName)
        {
            ActiveSvgPaletteName = paletteName ?? "";
            SkinName = skinName;
        }
    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }
}

namespace DevExpress.Skins
{
    public class SkinContainer
    {
        public SkinContainer(string skinName) { SkinName = skinName; }
        public string SkinName { get; }
    }

    public class SkinContainerCollection : List<SkinContainer>
    {
        public void Register(params string[] names)
        {
            foreach (var n in names) if (!Exists(s => s.SkinName == n)) Add(new SkinContainer(n));
        }
    }

    public class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        public SkinContainerCollection Skins { get; } = new SkinContainerCollection();
        public static bool AllowFormSkins { get; private set; }
        public static void EnableFormSkins() => AllowFormSkins = true;

        SkinManager()
        {
            Skins.Register("DevExpress Style", "DevExpress Dark Style", "Office 2019 Colorful", "Office 2016 Colorful",
                "Office 2016 Dark", "Office 2013", "Visual Studio 2013 Light", "Visual Studio 2013 Blue", "Visual Studio 2013 Dark",
                "Seven Classic", "VS2010", "Basic", "The Bezier", "High Contrast");
        }
    }

    /// <summary>Colours by name, taken from the system colours (e.g. "ControlText", "DisabledText").</summary>
    public class SkinColors
    {
        /// <summary>
        /// Every skin gives the same system colours here, whereas each DevExpress skin supplies its
        /// own colour table.
        /// </summary>
        public Color this[string name]
        {
            get
            {
                if (name == "DisabledText") return SystemColors.GrayText;
                return Enum.TryParse(name, out KnownColor k) ? Color.FromKnownColor(k) : Color.Empty;
            }
        }
    }

    public class Skin
    {
        public Skin(string name) { Name = name; }
        public string Name { get; }
        public SkinColors Colors { get; } = new SkinColors();
    }

    public static class CommonSkins
    {
        public static Skin GetSkin(UserLookAndFeel lookAndFeel) => new Skin((lookAndFeel ?? UserLookAndFeel.Default).SkinName);
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static void Register() => SkinManager.Default.Skins.Register("Caramel", "Coffee", "Darkroom", "Dark Side",
            "Foggy", "Glass Oceans", "iMaginary", "Lilian", "Liquid Sky", "London Liquid Sky", "McSkin", "Money Twins",
            "Pumpkin", "Sharp", "Springtime", "Summer 2008", "Valentine", "Xmas 2008 Blue");
    }
}

namespace DevExpress.Customization
{
    /// <summary>Lets the user pick a colour palette for the current skin.</summary>
    public class SvgSkinPaletteSelector : Form
    {
        public SvgSkinPaletteSelector(Form owner)
        {
            Owner = owner;
            Text = "Palette";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(240, 260);
            var list = new ListBox { Dock = DockStyle.Fill };
            // The palette names are fixed and offered for any skin, unlike DevExpress, which lists
            // the palettes of the current vector skin.
            list.Items.AddRange(new object[] { "Default", "Office Colorful", "Office Black", "Office White", "Dark", "Light" });
            list.SelectedItem = UserLookAndFeel.Default.ActiveSvgPaletteName;
            list.DoubleClick += (s, e) =>
            {
                if (list.SelectedItem == null) return;
                UserLookAndFeel.Default.SetSkinStyle(UserLookAndFeel.Default.SkinName, list.SelectedItem.ToString());
                DialogResult = DialogResult.OK;
            };
            Controls.Add(list);
        }
    }
}
