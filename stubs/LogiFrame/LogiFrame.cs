// Stand-in for LogiFrame, the library that draws on the Logitech G15 keyboard's LCD (a device that
// is not here). It holds only what the notificator's G15 class uses. Instead of drawing, it writes
// what the LCD would show to standard output after each change: one line per control with its
// kind, place, size and text. A person presses the soft buttons by typing 0, 1, 2 or 3 and the
// Configure button by typing "c", each on a line of standard input.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Threading;

namespace LogiFrame
{
    public enum ProgressBarDirection { LeftToRight, RightToLeft, BottomToTop, TopToBottom }

    public enum BorderStyle { None, Line, ThreeDimensional }

    public static class PixelFonts
    {
        public static Font Small { get; } = new Font(FontFamily.GenericMonospace, 6);
        public static Font Title { get; } = new Font(FontFamily.GenericMonospace, 7, FontStyle.Bold);
    }

    public class ButtonEventArgs : EventArgs
    {
        public ButtonEventArgs(int button) { Button = button; }
        public int Button { get; }
    }

    public class RenderedEventArgs : EventArgs
    {
        public RenderedEventArgs(string screen) { Screen = screen; }
        /// <summary>The text that was written for this frame.</summary>
        public string Screen { get; }
    }

    public abstract class LCDControl
    {
        internal LCDApp App;
        private Point location;
        private Size size;

        public Point Location { get => location; set { location = value; Changed(); } }
        public Size Size { get => size; set { size = value; Changed(); } }

        protected void Changed() => App?.Render();

        internal virtual string Describe() => "";

        public override string ToString() => $"{GetType().Name} ({Location.X},{Location.Y} {Size.Width}x{Size.Height}) {Describe()}".TrimEnd();
    }

    public class LCDLabel : LCDControl
    {
        private string text;
        public Font Font { get; set; }
        public string Text { get => text; set { text = value; Changed(); } }
        internal override string Describe() => Text;
    }

    /// <summary>
    /// LCDMarquee adds nothing to LCDLabel here, so its text is written out whole and never
    /// scrolls, unlike the library's marquee, which scrolls text that is too long for the screen.
    /// </summary>
    public class LCDMarquee : LCDLabel
    {
    }

    public class LCDPicture : LCDControl
    {
        private Image image;
        public Image Image { get => image; set { image = value; Changed(); } }
        internal override string Describe() => Image == null ? "" : $"image {Image.Width}x{Image.Height}";
    }

    public class LCDProgressBar : LCDControl
    {
        private int maximum = 100, value;
        public int Maximum { get => maximum; set { maximum = value; Changed(); } }
        public int Value { get => value; set { this.value = value; Changed(); } }
        public ProgressBarDirection Direction { get; set; }
        public BorderStyle Style { get; set; }
        internal override string Describe() => $"{Value}/{Maximum}";
    }

    public class LCDLine : LCDControl
    {
        private Point start, end;
        public Point Start { get => start; set { start = value; Changed(); } }
        public Point End { get => end; set { end = value; Changed(); } }
        internal override string Describe() => $"{Start.X},{Start.Y} - {End.X},{End.Y}";
    }

    public class LCDControlCollection : Collection<LCDControl>
    {
        private readonly LCDApp app;
        internal LCDControlCollection(LCDApp app) { this.app = app; }

        public LCDControl[] ToArray() => this.ToArray<LCDControl>();

        protected override void InsertItem(int index, LCDControl item)
        {
            item.App = app;
            base.InsertItem(index, item);
            app.Render();
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            app.Render();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            app.Render();
        }
    }

    public class LCDApp
    {
        public static Size DefaultSize { get; } = new Size(160, 43);

        private readonly object renderLock = new object();

        /// <summary>
        /// The autostart, persistent and allowConfig arguments are ignored here, and no keyboard is
        /// connected; the constructor only starts the thread that reads button presses from
        /// standard input.
        /// </summary>
        public LCDApp(string name, bool autostart, bool persistent, bool allowConfig)
        {
            Name = name;
            Controls = new LCDControlCollection(this);
            new Thread(ReadInput) { IsBackground = true, Name = "LCD buttons" }.Start();
        }

        public string Name { get; }

        public LCDControlCollection Controls { get; }

        public event EventHandler<ButtonEventArgs> ButtonPress;
        public event EventHandler<RenderedEventArgs> Rendered;
        public event EventHandler Configure;

        /// <summary>
        /// PushToForeground only writes the screen out again here; in the library it asks the
        /// keyboard to show this app in front of the others.
        /// </summary>
        public void PushToForeground() => Render();

        /// <summary>Presses soft button 0 to 3, as the keyboard would.</summary>
        public void PressButton(int button) => ButtonPress?.Invoke(this, new ButtonEventArgs(button));

        /// <summary>Presses the Configure button, as the keyboard would.</summary>
        public void PressConfigure() => Configure?.Invoke(this, EventArgs.Empty);

        internal void Render()
        {
            string screen;
            lock (renderLock)
            {
                var text = new StringBuilder($"--- LCD {Name} ---").AppendLine();
                foreach (var control in Controls.ToArray())
                    text.Append("  ").AppendLine(control.ToString());
                screen = text.ToString();
                Console.Out.Write(screen);
                Console.Out.Flush();
            }
            Rendered?.Invoke(this, new RenderedEventArgs(screen));
        }

        private void ReadInput()
        {
            string line;
            while ((line = Console.In.ReadLine()) != null)
            {
                line = line.Trim();
                if (line.Length == 1 && line[0] >= '0' && line[0] <= '3')
                    PressButton(line[0] - '0');
                else if (line.Equals("c", StringComparison.OrdinalIgnoreCase))
                    PressConfigure();
            }
        }
    }
}
