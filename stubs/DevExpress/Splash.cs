// Stands in for DevExpress WinForms (XtraSplashScreen, XtraWaitForm), written from EPCLite's calls:
// SplashScreenManager shows one wait form at a time and passes SendCommand on to it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraWaitForm;

namespace DevExpress.XtraWaitForm
{
    /// <summary>A caption, a description and a moving bar showing that work goes on.</summary>
    public class ProgressPanel : Control
    {
        readonly Timer timer = new Timer { Interval = 80 };
        int phase;
        string caption = "Please Wait", description = "Loading ...";

        public ProgressPanel()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            timer.Tick += (s, e) => { phase = (phase + 1) % 20; Invalidate(); };
            Appearance.Changed += (s, e) => Invalidate();
        }

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        public string Caption { get => caption; set { caption = value ?? ""; Invalidate(); } }
        public string Description { get => description; set { description = value ?? ""; Invalidate(); } }
        public bool ShowCaption { get; set; } = true;
        public bool ShowDescription { get; set; } = true;

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            timer.Enabled = Visible;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var back = Appearance.BackColor;
            g.Clear(back.IsEmpty || back.A < 255 ? Parent?.BackColor ?? BackColor : back);
            var fore = Appearance.ForeColor.IsEmpty ? ForeColor : Appearance.ForeColor;
            var capFont = AppearanceCaption.GetFont(new Font(Font.FontFamily, Font.Size + 2));
            var descFont = AppearanceDescription.GetFont(Font);
            int x = 40, y = 4;
            for (int i = 0; i < 5; i++)
                using (var b = new SolidBrush(i == phase % 5 ? fore : Color.FromArgb(80, fore)))
                    g.FillEllipse(b, 6 + (i % 3) * 9, Height / 2 - 9 + (i / 3) * 9, 7, 7);
            if (ShowCaption) { TextRenderer.DrawText(g, caption, capFont, new Point(x, y), fore); y += capFont.Height + 2; }
            if (ShowDescription) TextRenderer.DrawText(g, description, descFont, new Point(x, y), fore);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) timer.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>Base of the program's wait forms; SplashScreenManager.SendCommand ends in ProcessCommand.</summary>
    public class WaitForm : XtraForm
    {
        public WaitForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
        }

        /// <summary>
        /// These base methods do nothing, so caption, description and command calls made through
        /// SplashScreenManager have a visible effect only when a derived wait form overrides them.
        /// </summary>
        public virtual void SetCaption(string caption) { }
        public virtual void SetDescription(string description) { }
        public virtual void ProcessCommand(Enum cmd, object arg) { }
    }
}

namespace DevExpress.XtraSplashScreen
{
    /// <summary>Shows one splash or wait form at a time (ShowForm/CloseForm) and forwards commands to it.</summary>
    public class SplashScreenManager : Component
    {
        static Form form;

        public static SplashScreenManager Default { get; } = new SplashScreenManager();

        public static bool IsSplashFormVisible => form != null && !form.IsDisposed && form.Visible;

        public static void ShowForm(Type formType)
        {
            // A second ShowForm while a form is visible is silently ignored, and the new form type
            // is not shown.
            if (IsSplashFormVisible) return;
            // The form is created and shown on the calling thread, not on a separate splash thread
            // as in DevExpress, so it repaints only when that thread runs its message loop or
            // calls Refresh.
            form = (Form)Activator.CreateInstance(formType);
            form.StartPosition = FormStartPosition.CenterScreen;
            form.Show();
            form.Refresh();
        }

        public static void CloseForm()
        {
            var f = form;
            form = null;
            if (f == null || f.IsDisposed) return;
            Run(f, () => { f.Close(); f.Dispose(); });
        }

        public void SendCommand(Enum cmd, object arg)
        {
            var f = form as WaitForm;
            if (f == null || f.IsDisposed) return;
            Run(f, () => { f.ProcessCommand(cmd, arg); f.Refresh(); });
        }

        public void SetWaitFormCaption(string caption) { if (form is WaitForm f) Run(f, () => f.SetCaption(caption)); }
        public void SetWaitFormDescription(string description) { if (form is WaitForm f) Run(f, () => f.SetDescription(description)); }

        static void Run(Form f, Action a)
        {
            if (f.InvokeRequired) f.Invoke(a); else a();
        }
    }
}
