// Stand-in for the ActiveX wrapper AxAxImagesLib.AxAxView (the component's page view control, normally
// generated from the registered control). A plain WinForms control that shows the pixels of its bound
// page: zoom (CtlScale, percent), stretch styles, position of a page smaller than the window, scroll
// bars, and a rubber-band selection made with the left mouse button, kept in page coordinates and
// handed to the bound page (whose Invert and ToGrayscale use it).
namespace AxAxImagesLib
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxImagesLib;

    public class AxAxView : UserControl, ISupportInitialize
    {
        private AxPage m_Page;
        // Size of the bound page when it was last laid out; empty when no page is shown.
        private Size m_PageSize;
        private int m_Scale = 100;
        private tagSTRETCHSTYLE m_StretchStyle = tagSTRETCHSTYLE.AXI_SCALED;
        private tagSMALLPOSITION m_Position = tagSMALLPOSITION.AXI_CENTER;
        private bool m_ShowHScroll = true, m_ShowVScroll = true;
        private bool m_AllowSelection = true;

        // Selection in page coordinates, edges (right and bottom exclusive); empty when right <= left.
        private int m_SelLeft, m_SelTop, m_SelRight, m_SelBottom;
        private bool m_Selecting;
        private Point m_SelStart;

        // Fingerprint of the bound page's size and pixels when the view last looked (see CheckPage).
        private long m_Shown;
        // Looks at the bound page while one is bound (Mono's Application.Idle stays silent during
        // some modal waits, so it is not used for this).
        private readonly Timer m_Timer = new Timer();

        private readonly HScrollBar m_HScroll = new HScrollBar();
        private readonly VScrollBar m_VScroll = new VScrollBar();
        // Where the page is drawn in the client area, and its size there.
        private RectangleF m_Display;

        public AxAxView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint
                | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.AppWorkspace;
            m_HScroll.Visible = false;
            m_VScroll.Visible = false;
            m_HScroll.Scroll += delegate { Invalidate(); };
            m_VScroll.Scroll += delegate { Invalidate(); };
            m_HScroll.ValueChanged += delegate { Invalidate(); };
            m_VScroll.ValueChanged += delegate { Invalidate(); };
            Controls.Add(m_HScroll);
            Controls.Add(m_VScroll);
            m_Timer.Interval = 150;
            m_Timer.Tick += CheckPage;
        }

        /// <summary>Persisted state of the ActiveX control; kept only so the designer code can set it.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>The form that hosts the control (an AxHost member the callers set).</summary>
        public ContainerControl ContainingControl { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>Shows pAxPage from now on; any selection is dropped.</summary>
        public void BindToPage(AxPage pAxPage)
        {
            m_SelLeft = m_SelTop = m_SelRight = m_SelBottom = 0;
            ShareSelection();
            m_Page = pAxPage;
            ShareSelection();
            Redraw();
            m_Timer.Start();
        }

        /// <summary>Stops showing the page; the view is left empty.</summary>
        public void UnbindPage()
        {
            m_SelLeft = m_SelTop = m_SelRight = m_SelBottom = 0;
            ShareSelection();
            m_Page = null;
            Redraw();
            m_Timer.Stop();
        }

        /// <summary>Repaints the view from the bound page, after its pixels or its size changed.</summary>
        public void Redraw()
        {
            m_PageSize = CurrentPageSize();
            UpdateLayout();
        }

        /// <summary>The size of the bound page as it is now; empty without a page or pixels.</summary>
        private Size CurrentPageSize()
        {
            AxPageClass page = m_Page as AxPageClass;
            if (page == null || page.m_Width <= 0 || page.m_Height <= 0 || page.m_Pixels.Length < page.m_Width * page.m_Height)
                return Size.Empty;
            return new Size(page.m_Width, page.m_Height);
        }

        /// <summary>Zoom in percent of the page size, used by the AXI_SCALED stretch style.</summary>
        public int CtlScale
        {
            get { return m_Scale; }
            set { m_Scale = value; UpdateLayout(); }
        }

        /// <summary>AXI_SCALED: zoomed by CtlScale; AXI_FITWINDOW: as large as fits the window, keeping the
        /// proportions; AXI_FULLWINDOW: stretched over the whole window.</summary>
        public tagSTRETCHSTYLE StretchStyle
        {
            get { return m_StretchStyle; }
            set { m_StretchStyle = value; UpdateLayout(); }
        }

        /// <summary>Where a page smaller than the window is placed.</summary>
        public tagSMALLPOSITION Position
        {
            get { return m_Position; }
            set { m_Position = value; UpdateLayout(); }
        }

        /// <summary>Whether a horizontal scroll bar appears when the page is wider than the window.</summary>
        public bool ShowHScroll
        {
            get { return m_ShowHScroll; }
            set { m_ShowHScroll = value; UpdateLayout(); }
        }

        /// <summary>Whether a vertical scroll bar appears when the page is taller than the window.</summary>
        public bool ShowVScroll
        {
            get { return m_ShowVScroll; }
            set { m_ShowVScroll = value; UpdateLayout(); }
        }

        /// <summary>Whether the user may select a rectangle with the mouse.</summary>
        public bool AllowSelection
        {
            get { return m_AllowSelection; }
            set
            {
                m_AllowSelection = value;
                if (!value)
                {
                    m_Selecting = false;
                    m_SelLeft = m_SelTop = m_SelRight = m_SelBottom = 0;
                    ShareSelection();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// The selection in page pixels as edges: Left, Top, Right, Bottom (Right and Bottom exclusive), kept
        /// inside the page. All four are 0 when nothing is selected.
        /// </summary>
        public void GetSelRect(out int Left, out int Top, out int Right, out int Bottom)
        {
            Left = Top = Right = Bottom = 0;
            AxPageClass page = m_Page as AxPageClass;
            if (page == null)
                return;
            int l = Math.Max(0, Math.Min(m_SelLeft, page.m_Width));
            int t = Math.Max(0, Math.Min(m_SelTop, page.m_Height));
            int r = Math.Max(0, Math.Min(m_SelRight, page.m_Width));
            int b = Math.Max(0, Math.Min(m_SelBottom, page.m_Height));
            if (r <= l || b <= t)
                return;
            Left = l;
            Top = t;
            Right = r;
            Bottom = b;
        }

        /// <summary>Sets the selection (page pixels, same edges as GetSelRect); 0, 0, 0, 0 removes it.</summary>
        public void SetSelRect(int Left, int Top, int Right, int Bottom)
        {
            m_Selecting = false;
            m_SelLeft = Math.Min(Left, Right);
            m_SelTop = Math.Min(Top, Bottom);
            m_SelRight = Math.Max(Left, Right);
            m_SelBottom = Math.Max(Top, Bottom);
            ShareSelection();
            Invalidate();
        }

        /// <summary>Puts the selection on the bound page (as GetSelRect gives it), or takes it back when there is none.</summary>
        private void ShareSelection()
        {
            AxPageClass page = m_Page as AxPageClass;
            if (page == null)
                return;
            int l, t, r, b;
            GetSelRect(out l, out t, out r, out b);
            page.m_Selection = r > l ? new[] { l, t, r, b } : null;
        }

        /// <summary>Recomputes the displayed size and place of the page and the scroll bars.</summary>
        private void UpdateLayout()
        {
            if (m_PageSize.IsEmpty)
            {
                m_HScroll.Visible = false;
                m_VScroll.Visible = false;
                m_Display = RectangleF.Empty;
                Invalidate();
                return;
            }
            int pageWidth = m_PageSize.Width, pageHeight = m_PageSize.Height;
            int viewWidth = ClientSize.Width, viewHeight = ClientSize.Height;
            float width, height;
            switch (m_StretchStyle)
            {
                case tagSTRETCHSTYLE.AXI_FITWINDOW:
                    float fit = Math.Min((float)viewWidth / pageWidth, (float)viewHeight / pageHeight);
                    width = Math.Max(1f, pageWidth * fit);
                    height = Math.Max(1f, pageHeight * fit);
                    break;
                case tagSTRETCHSTYLE.AXI_FULLWINDOW:
                    width = Math.Max(1, viewWidth);
                    height = Math.Max(1, viewHeight);
                    break;
                default:
                    width = pageWidth * (float)m_Scale / 100f;
                    height = pageHeight * (float)m_Scale / 100f;
                    break;
            }

            // A bar takes room from the other direction, so showing one can make the other needed.
            bool h = false, v = false;
            for (int pass = 0; pass < 2; pass++)
            {
                h = m_ShowHScroll && width > viewWidth - (v ? m_VScroll.Width : 0);
                v = m_ShowVScroll && height > viewHeight - (h ? m_HScroll.Height : 0);
            }
            int areaWidth = Math.Max(0, viewWidth - (v ? m_VScroll.Width : 0));
            int areaHeight = Math.Max(0, viewHeight - (h ? m_HScroll.Height : 0));

            m_HScroll.Visible = h;
            m_VScroll.Visible = v;
            if (h)
            {
                m_HScroll.SetBounds(0, viewHeight - m_HScroll.Height, areaWidth, m_HScroll.Height);
                SetScrollRange(m_HScroll, (int)Math.Ceiling(width), areaWidth);
            }
            if (v)
            {
                m_VScroll.SetBounds(viewWidth - m_VScroll.Width, 0, m_VScroll.Width, areaHeight);
                SetScrollRange(m_VScroll, (int)Math.Ceiling(height), areaHeight);
            }
            m_Display = new RectangleF(0, 0, Math.Max(1f, (float)Math.Round(width)), Math.Max(1f, (float)Math.Round(height)));
            Invalidate();
        }

        private static void SetScrollRange(ScrollBar bar, int content, int area)
        {
            int largeChange = Math.Max(1, area);
            int maxValue = Math.Max(0, content - largeChange);
            bar.Minimum = 0;
            bar.Maximum = Math.Max(0, content - 1);
            bar.LargeChange = largeChange;
            bar.SmallChange = Math.Max(1, largeChange / 10);
            if (bar.Value > maxValue)
                bar.Value = maxValue;
        }

        /// <summary>The page's rectangle in client coordinates, after scrolling or placing it.</summary>
        private RectangleF DisplayRect()
        {
            int areaWidth = ClientSize.Width - (m_VScroll.Visible ? m_VScroll.Width : 0);
            int areaHeight = ClientSize.Height - (m_HScroll.Visible ? m_HScroll.Height : 0);
            float x, y;
            if (m_Display.Width <= areaWidth)
                x = m_Position == tagSMALLPOSITION.AXI_CENTER ? (areaWidth - m_Display.Width) / 2f : 0f;
            else
                x = m_HScroll.Visible ? -m_HScroll.Value : 0f;
            if (m_Display.Height <= areaHeight)
                y = m_Position == tagSMALLPOSITION.AXI_CENTER ? (areaHeight - m_Display.Height) / 2f : 0f;
            else
                y = m_VScroll.Visible ? -m_VScroll.Value : 0f;
            return new RectangleF((float)Math.Floor(x), (float)Math.Floor(y), m_Display.Width, m_Display.Height);
        }

        /// <summary>The page edge nearest to a client point, kept inside the page.</summary>
        private Point ToPage(Point client)
        {
            RectangleF r = DisplayRect();
            int x = (int)Math.Floor((client.X - r.X) * m_PageSize.Width / r.Width + 0.5f);
            int y = (int)Math.Floor((client.Y - r.Y) * m_PageSize.Height / r.Height + 0.5f);
            return new Point(Math.Max(0, Math.Min(x, m_PageSize.Width)), Math.Max(0, Math.Min(y, m_PageSize.Height)));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                m_Timer.Dispose();
            base.Dispose(disposing);
        }

        // The component's view repaints when its page changes; the callers change pages and do not
        // call Redraw, so the view looks at its page from m_Timer while a page is bound.
        private void CheckPage(object sender, EventArgs e)
        {
            // A hidden view (another tab) is painted afresh when it shows.
            if (!Visible)
                return;
            AxPageClass page = m_Page as AxPageClass;
            long shown = 0;
            if (page != null)
            {
                shown = ((long)page.m_Width << 32) ^ page.m_Height;
                uint[] pixels = page.m_Pixels;
                for (int i = 0; i < pixels.Length; i++)
                    shown = (shown ^ pixels[i]) * 1099511628211L;
            }
            if (shown != m_Shown)
            {
                m_Shown = shown;
                Redraw();
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateLayout();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            if (e.Button != MouseButtons.Left || !m_AllowSelection || m_PageSize.IsEmpty)
                return;
            m_Selecting = true;
            m_SelStart = ToPage(e.Location);
            m_SelLeft = m_SelRight = m_SelStart.X;
            m_SelTop = m_SelBottom = m_SelStart.Y;
            Capture = true;
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!m_Selecting || m_PageSize.IsEmpty)
                return;
            Point p = ToPage(e.Location);
            m_SelLeft = Math.Min(m_SelStart.X, p.X);
            m_SelTop = Math.Min(m_SelStart.Y, p.Y);
            m_SelRight = Math.Max(m_SelStart.X, p.X);
            m_SelBottom = Math.Max(m_SelStart.Y, p.Y);
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!m_Selecting)
                return;
            OnMouseMove(e);
            m_Selecting = false;
            Capture = false;
            // A click without dragging leaves an empty rectangle: no selection.
            if (m_SelRight <= m_SelLeft || m_SelBottom <= m_SelTop)
                m_SelLeft = m_SelTop = m_SelRight = m_SelBottom = 0;
            ShareSelection();
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The page is painted as it is now, so a page whose size changed is laid out again first.
            if (CurrentPageSize() != m_PageSize)
                Redraw();
            if (m_PageSize.IsEmpty)
                return;
            Graphics g = e.Graphics;
            RectangleF r = DisplayRect();
            float sx = r.Width / m_PageSize.Width, sy = r.Height / m_PageSize.Height;

            // Only the visible part (not under the scroll bars) is drawn, each screen pixel taking the
            // nearest page pixel, so large zooms stay cheap and show the page's pixels sharply.
            Rectangle area = new Rectangle(0, 0, ClientSize.Width - (m_VScroll.Visible ? m_VScroll.Width : 0),
                ClientSize.Height - (m_HScroll.Visible ? m_HScroll.Height : 0));
            g.SetClip(area);
            Rectangle visible = Rectangle.Intersect(Rectangle.Round(r), area);
            if (visible.Width > 0 && visible.Height > 0)
            {
                uint[] pixels = ((AxPageClass)m_Page).m_Pixels;
                int pageWidth = m_PageSize.Width;
                int[] columns = new int[visible.Width];
                for (int x = 0; x < visible.Width; x++)
                    columns[x] = Math.Min(pageWidth - 1, Math.Max(0, (int)((visible.X + x - r.X) / sx)));
                int[] row = new int[visible.Width];
                using (Bitmap part = new Bitmap(visible.Width, visible.Height, PixelFormat.Format32bppArgb))
                {
                    BitmapData data = part.LockBits(new Rectangle(0, 0, visible.Width, visible.Height),
                        ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                    for (int y = 0; y < visible.Height; y++)
                    {
                        int pageY = Math.Min(m_PageSize.Height - 1, Math.Max(0, (int)((visible.Y + y - r.Y) / sy)));
                        int offset = pageY * pageWidth;
                        for (int x = 0; x < visible.Width; x++)
                            row[x] = unchecked((int)pixels[offset + columns[x]]);
                        Marshal.Copy(row, 0, new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), visible.Width);
                    }
                    part.UnlockBits(data);
                    g.DrawImageUnscaled(part, visible.X, visible.Y);
                }
            }

            int l, t, rr, b;
            GetSelRect(out l, out t, out rr, out b);
            if (m_Selecting)
            {
                l = m_SelLeft; t = m_SelTop; rr = m_SelRight; b = m_SelBottom;
            }
            if (rr > l && b > t)
            {
                Rectangle sel = Rectangle.Round(RectangleF.FromLTRB(r.X + l * sx, r.Y + t * sy, r.X + rr * sx, r.Y + b * sy));
                sel.Width -= 1;
                sel.Height -= 1;
                using (Pen white = new Pen(Color.White))
                using (Pen dashed = new Pen(Color.Black))
                {
                    dashed.DashStyle = DashStyle.Dash;
                    g.DrawRectangle(white, sel);
                    g.DrawRectangle(dashed, sel);
                }
            }
        }
    }
}
