// Stand-in for ArcObjects ESRI.ArcGIS.Framework's progress dialog (not the real ESRI assembly): a
// small non-modal WinForms form with a description, a progress bar, a status line and Cancel.
using System;
using System.Drawing;
using System.Windows.Forms;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Framework
{
    /// <summary>
    /// ArcObjects' IProgressDialog2 also has an Animation property, which this interface lacks.
    /// </summary>
    public interface IProgressDialog2
    {
        bool CancelEnabled { get; set; }
        string Title { get; set; }
        string Description { get; set; }
        void ShowDialog();
        void HideDialog();
    }
    public interface IProgressDialogFactory { IStepProgressor Create(ITrackCancel trackCancel, int hWnd); }
    public class ProgressDialogFactory : IProgressDialogFactory
    {
        /// <summary>
        /// hWnd is ignored here, so the form has no owner and opens centred on the screen, whereas
        /// ArcObjects uses it as the dialog's parent window.
        /// </summary>
        public IStepProgressor Create(ITrackCancel trackCancel, int hWnd) => new ProgressDialog(trackCancel);
    }
    public class ProgressDialogFactoryClass : ProgressDialogFactory { }

    public class ProgressDialog : IProgressDialog2, IStepProgressor
    {
        readonly Form _form = new Form { FormBorderStyle = FormBorderStyle.FixedDialog, ControlBox = false, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterScreen, ClientSize = new Size(360, 118), KeyPreview = true };
        readonly Label _description = new Label { Location = new System.Drawing.Point(10, 8), Size = new Size(340, 30) };
        readonly ProgressBar _bar = new ProgressBar { Location = new System.Drawing.Point(10, 42), Size = new Size(340, 18) };
        readonly Label _message = new Label { Location = new System.Drawing.Point(10, 64), Size = new Size(340, 18) };
        readonly Button _cancel = new Button { Text = "Cancel", Location = new System.Drawing.Point(275, 86), Size = new Size(75, 24) };
        readonly ITrackCancel _tracker;
        int _min, _max = 100, _pos;

        public ProgressDialog(ITrackCancel trackCancel)
        {
            _tracker = trackCancel;
            _form.Controls.AddRange(new Control[] { _description, _bar, _message, _cancel });
            _cancel.Click += (s, e) => { if (_tracker != null && _tracker.CancelOnClick) _tracker.Cancel(); };
            _form.KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape && _tracker != null && _tracker.CancelOnKeyPress) _tracker.Cancel(); };
        }
        void Refresh()
        {
            _bar.Minimum = Math.Min(_min, _max); _bar.Maximum = Math.Max(_min, _max);
            _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum, _pos));
            if (_form.Visible) Application.DoEvents();
        }
        public bool CancelEnabled { get => _cancel.Visible; set => _cancel.Visible = value; }
        public string Title { get => _form.Text; set => _form.Text = value ?? ""; }
        public string Description { get => _description.Text; set { _description.Text = value ?? ""; Refresh(); } }
        public void ShowDialog() { _form.Show(); Application.DoEvents(); }
        public void HideDialog() { _form.Hide(); Application.DoEvents(); }

        public string Message { get => _message.Text; set { _message.Text = value ?? ""; Refresh(); } }
        public void Show() { _bar.Visible = true; Refresh(); }
        public void Hide() { _bar.Visible = false; Refresh(); }
        public int MinRange { get => _min; set { _min = value; Refresh(); } }
        public int MaxRange { get => _max; set { _max = value; Refresh(); } }
        public int StepValue { get; set; } = 1;
        public int Position { get => _pos; set { _pos = value; Refresh(); } }
        public void Step() { Position = Math.Min(_pos + StepValue, Math.Max(_pos, _max)); }
    }
}
