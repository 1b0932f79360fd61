using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace SellaVia.ExceptionHandling
{
    /// <summary>
    /// The crash report: shows what went wrong, sends the report by mail to the support address, offers to
    /// restart the program and, on request, to break into the debugger.
    /// </summary>
    public class frmExceptionInfo : Form
    {
        private readonly ExceptionInfo m_info;
        private readonly CheckBox m_restart = new CheckBox { Text = "Restart the program", AutoSize = true, Visible = false };
        private readonly Label m_report = new Label { Text = "Please send this report to the support.", AutoSize = true, Visible = false };
        private readonly Button m_debug = new Button { Text = "Debug", Visible = false };

        public frmExceptionInfo(ExceptionInfo info)
        {
            m_info = info ?? throw new ArgumentNullException(nameof(info));
            Text = info.Program;
            Width = 640;
            Height = 480;
            StartPosition = FormStartPosition.CenterScreen;

            var text = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, Text = info.ToString().Replace("\n", Environment.NewLine) };
            var send = new Button { Text = "Send" };
            send.Click += (s, e) => Send();
            var close = new Button { Text = "Close", DialogResult = DialogResult.OK };
            m_debug.Click += (s, e) => Debugger.Break();
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.AddRange(new Control[] { close, send, m_debug, m_restart, m_report });
            Controls.Add(text);
            Controls.Add(buttons);
            AcceptButton = close;
            FormClosed += (s, e) =>
            {
                if (UnhandledException && ShowAppRestartCheckBox && m_restart.Checked)
                    Application.Restart();
            };
        }

        public bool UnhandledException { get; set; }

        public bool ShowAppRestartCheckBox { get => m_restart.Visible; set => m_restart.Visible = value; }

        public bool ShowReportErrorLabel { get => m_report.Visible; set => m_report.Visible = value; }

        public bool ShowDebugButton { get => m_debug.Visible; set => m_debug.Visible = value; }

        public string EMailAddress { get; set; }

        /// <summary>Opens a mail to the support address with the report as its text.</summary>
        private void Send()
        {
            if (string.IsNullOrEmpty(EMailAddress))
                return;
            var body = Uri.EscapeDataString(m_info.ToString());
            Process.Start("mailto:" + EMailAddress + "?subject=" + Uri.EscapeDataString(m_info.Program + " " + m_info.Version) + "&body=" + body);
        }
    }
}
