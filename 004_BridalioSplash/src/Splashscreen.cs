/*
 * Borderless, topmost 320 by 350 window that shows a circular progress indicator with caption,
 * message and footer text, all set through command line style options. The constructor defines the
 * options and applies the process's own command line. Later argument lists arrive through
 * ReceiveArguments, which the single-instance controller calls from its polling timer. Option
 * handlers only write fields; a 50 ms Windows Forms timer on the UI thread compares them with the
 * last shown values, repaints when any changed and closes the form once quit was requested.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace Bridalio.Splash
{
    public sealed class Splashscreen : Form
    {
        private const string ImageResourceName = "Bridalio.Splash.Resources.background.png";
        private readonly Image _backgroundImage;
        private readonly Mono.Options.OptionSet _options;
        /// <summary>
        /// _progress is the latest requested value, clamped to 0..100; _oldProgress is the value
        /// last handled, compared on each refresh tick.
        /// </summary>
        private int _progress;
        private int _oldProgress;
        /// <summary>
        /// Set by the quit option; the refresh tick closes the form when it sees it set.
        /// </summary>
        private bool _remoteClose;
        private string _message = string.Empty;
        private string _oldmessage = string.Empty;
        private string _caption = string.Empty;
        private string _oldCaption = string.Empty;
        private string _footerText = string.Empty;
        private string _oldFooterText = string.Empty;
        private IContainer components;
        private Timer refreshTimer;

        public Splashscreen()
        {
            // The form paints everything itself in Splashscreen_Paint with double buffering, and
            // AllPaintingInWmPaint skips separate background erasing to reduce flicker.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.FixedWidth | ControlStyles.FixedHeight, true);
            InitializeComponent();

            // Mono uses another sizing algorithm for splatter windows so we have to compensate to get the proposed splatter form size.
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                // The left plus right and top plus bottom margins are added to the width and
                // height, leaving the position unchanged.
                var padding = DefaultMargin;
                var hw = padding.Left + padding.Right;
                var hh = padding.Top + padding.Bottom;
                DesktopBounds = new Rectangle(Bounds.X, Bounds.Y, Bounds.Width + hw, Bounds.Height + hh);
            }

            // Each entry maps short and long option names to a handler, and a trailing = marks an
            // option that takes a value.
            _options = new Mono.Options.OptionSet
                {
                    {"p|progress=", "set progress of splashscreen", arg =>
                                                                        {
                                                                            // Accepts forms such as 50 or 50%, and the value is
                                                                            // clamped, so 150% becomes 100 and -5 becomes 0.
                                                                            arg = arg.TrimEnd('%');
                                                                            _progress = Math.Max(0, Math.Min(100, int.Parse(arg)));
                                                                        }},
                    {"h|help", "shows this help", ParseHelpArgument},
                    {"q|quit", "close the splashscreen", arg => _remoteClose = arg != null},
                    {"m|message=", "sets the shown progress message", arg => _message = arg},
                    {"c|caption=", "sets the caption", arg => _caption = arg},
                    {"f|footer=", "sets the footer text", arg => _footerText = arg}
                };

            using (var stream = GetType().Assembly.GetManifestResourceStream(ImageResourceName))
            {
                // Left null when the embedded resource is not found.
                if (stream != null) _backgroundImage = Image.FromStream(stream);
            }

            // first the command line arguments will parsed
            var rawArgs = Environment.GetCommandLineArgs();
            // analyze all arguments if there are any
            if (rawArgs.Length > 0) ReceiveArguments(this, new PureStringCollectionEventArgs(rawArgs));
        }

        /// <summary>
        /// Write the help message line
        /// </summary>
        /// <param name="s">The parameter</param>
        private void ParseHelpArgument(string s)
        {
            // Writes the option list to the console without changing the form.
            _options.WriteOptionDescriptions(Console.Out);
        }

        /// <summary>
        /// Eventmethod for reading arguments
        /// </summary>
        public void ReceiveArguments(object sender, PureStringCollectionEventArgs e)
        {
            // Only updates fields. When called by the controller this runs on its timer thread,
            // and the form picks up the changes on its next refresh tick.
            _options.Parse(e.Values);
        }

        /// <summary>
        /// Lets the user dismiss the splash screen by double-clicking it.
        /// </summary>
        private void Splashscreen_DoubleClick(object sender, EventArgs e)
        {
            Close();
        }

        private void Splashscreen_Paint(object sender, PaintEventArgs e)
        {
            // The background is stretched to the fixed 320 by 350 client size before the graphics
            // container changes any settings.
            e.Graphics.DrawImage(_backgroundImage, 0, 0, 320, 350);
            var graphics = e.Graphics;
            // The quality and unit settings below apply only inside this container and are
            // restored by EndContainer at the end.
            var container = graphics.BeginContainer();
            graphics.PageUnit = GraphicsUnit.Pixel;
            graphics.SmoothingMode = SmoothingMode.HighQuality;
            graphics.InterpolationMode = InterpolationMode.HighQualityBilinear;
            graphics.CompositingQuality = CompositingQuality.HighQuality;

            var clientRect = new Rectangle(0, 0, 319, 349);
            var chartSize = 80;

            // Centred on the 319 by 349 rectangle: half sizes are 159 and 174, so the 80 pixel
            // inner circle starts at (119,134) and the 120 pixel outer one at (99,114).
            var innerCircle = new Rectangle(clientRect.Width / 2 - chartSize / 2, clientRect.Height / 2 - chartSize / 2,
                                            chartSize, chartSize);
            chartSize = 120;
            var outerCircle = new Rectangle(clientRect.Width / 2 - chartSize / 2, clientRect.Height / 2 - chartSize / 2,
                                            chartSize, chartSize);
            // The pie sweeps clockwise from the top at 3.6 degrees per percent, e.g. 50 gives a
            // 180 degree half circle; the dark inner circle drawn over its middle leaves a
            // progress ring.
            using (var brush = new SolidBrush(Color.DodgerBlue))
            {
                // shading the outerClient by the Progress;
                graphics.FillPie(brush, outerCircle, -90f, 3.6f*_progress);
                // paint the background of the innerCircle
                brush.Color = Color.FromArgb(40, 40, 40);
                graphics.FillEllipse(brush, innerCircle);
            }
            // draw the border of the innerCircle
            using (var pen = new Pen(Color.FromArgb(252, 246, 239), 2))
            {
                graphics.DrawEllipse(pen, innerCircle);
            }
            using (var format = new StringFormat {LineAlignment = StringAlignment.Center, Alignment = StringAlignment.Center})
            {
                using (var font = new Font(FontFamily.GenericSansSerif, 32, FontStyle.Regular, GraphicsUnit.Pixel))
                {
                    // Shows the bare number without a percent sign, formatted with the invariant
                    // culture so the system culture has no effect.
                    graphics.DrawString(_progress.ToString(CultureInfo.InvariantCulture), font, Brushes.White, innerCircle,
                                        format);
                }

                if (!string.IsNullOrWhiteSpace(_caption))
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 18, FontStyle.Bold, GraphicsUnit.Pixel))
                    {
                        // The caption fills the band from y 50 down to the top of the outer
                        // circle, 114 - 50 = 64 pixels high.
                        var height = outerCircle.Y - 50;
                        var rectangle = new Rectangle(10, 50, 300, height);
                        graphics.DrawString(_caption, font, Brushes.Black, rectangle, format);
                    }
                }
                if (!string.IsNullOrWhiteSpace(_message))
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 14, FontStyle.Regular, GraphicsUnit.Pixel))
                    {
                        // The message is placed 10 pixels below the outer circle, at 234 + 10 =
                        // 244.
                        var yPos = outerCircle.Bottom + 10;
                        var rectangle = new Rectangle(10, yPos, 300, 40);
                        graphics.DrawString(_message, font, Brushes.Black, rectangle, format);
                    }
                }
                if (!string.IsNullOrWhiteSpace(_footerText))
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 14, FontStyle.Regular, GraphicsUnit.Pixel))
                    {
                        // The footer uses a fixed band near the bottom, from y 290 to 340.
                        var rectangle = new Rectangle(10, 290, 300, 50);
                        graphics.DrawString(_footerText, font, Brushes.Black, rectangle, format);
                    }
                }
            }
            graphics.EndContainer(container);
        }

        private void refreshTimer_Tick(object sender, EventArgs e)
        {
            // Repainting happens only when at least one shown value changed since the last tick,
            // not on every tick.
            var somethingChanged = false;
            // check if remoteclose is signed
            if (_remoteClose)
            {
                // stop timer
                refreshTimer.Enabled = false;
                // close form
                Close();
                // Returning skips the change checks for a form that is already closing.
                return;
            }
            if (_progress != _oldProgress)
            {
                _oldProgress = _progress;
                somethingChanged = true;
            }
            if (_message != _oldmessage)
            {
                _oldmessage = _message;
                somethingChanged = true;
            }
            if (_caption != _oldCaption)
            {
                _oldCaption = _caption;
                somethingChanged = true;
            }
            if (_footerText != _oldFooterText)
            {
                _oldFooterText = _footerText;
                somethingChanged = true;
            }
            // only invalidate if something has changed
            if (somethingChanged) Invalidate();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components holds refreshTimer, so disposing it also releases the timer.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            refreshTimer = new Timer(components);
            SuspendLayout();
            // 
            // refreshTimer
            // 
            refreshTimer.Enabled = true;
            refreshTimer.Interval = 50;
            refreshTimer.Tick += refreshTimer_Tick;
            // 
            // Splashscreen
            // 
            AutoScaleMode = AutoScaleMode.None;
            ClientSize = new Size(320, 350);
            ControlBox = false;
            Cursor = Cursors.Default;
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.None;
            MaximizeBox = false;
            MaximumSize = new Size(400, 400);
            MinimizeBox = false;
            MinimumSize = new Size(320, 350);
            Name = "Splashscreen";
            ShowIcon = false;
            ShowInTaskbar = false;
            SizeGripStyle = SizeGripStyle.Hide;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "splash";
            TopMost = true;
            Paint += Splashscreen_Paint;
            DoubleClick += Splashscreen_DoubleClick;
            ResumeLayout(false);
        }
        #endregion
    }
}
