using System;
using System.Drawing;
using System.Windows.Forms;

namespace i2.Notebook.Support.BackgroundProcessManager
{
	/// <summary>
	/// One row of the progress list: the job's title, a progress bar, and a link that cancels the
	/// job while it is queued or running.
	/// </summary>
	public sealed class BackgroundProgressItemControl : UserControl
	{
		private readonly ProcessWorkerJobInfo mJobInfo;
		private readonly ThemedLabel lblTitle = new ThemedLabel();
		private readonly ProgressBar prgJob = new ProgressBar();
		private readonly LinkLabel lnkCancel = new LinkLabel();

		public BackgroundProgressItemControl(ProcessWorkerJobInfo jobInfo)
		{
			mJobInfo = jobInfo;
			BackColor = Color.Transparent;

			lblTitle.AutoEllipsis = true;
			lblTitle.PaintStyle = PaintType.FlatTab;
			lblTitle.TextStyle = TextType.Themed;
			lnkCancel.AutoSize = true;
			lnkCancel.LinkClicked += delegate { ProcessManager.Current.CancelJob(mJobInfo.Job); };
			Controls.AddRange(new Control[] { lblTitle, prgJob, lnkCancel });
			UpdateState();
		}

		public ProcessWorkerJobInfo JobInfo
		{
			get { return mJobInfo; }
		}

		public string CancelText
		{
			get { return lnkCancel.Text; }
			set { lnkCancel.Text = value; }
		}

		/// <summary>
		/// Shows the job's title and progress; the cancel link only while the job can still stop.
		/// </summary>
		public void UpdateState()
		{
			lblTitle.Text = mJobInfo.Title;
			prgJob.Value = Math.Max(prgJob.Minimum, Math.Min(prgJob.Maximum, mJobInfo.PercentComplete));
			lnkCancel.Visible = mJobInfo.State == ProcessWorkerJobState.Queued || mJobInfo.State == ProcessWorkerJobState.Running;
		}

		public override Size GetPreferredSize(Size proposedSize)
		{
			int height = lblTitle.PreferredHeight + prgJob.Height + 9;
			return new Size(proposedSize.Width, height);
		}

		protected override void OnLayout(LayoutEventArgs e)
		{
			base.OnLayout(e);
			int linkWidth = lnkCancel.Visible ? lnkCancel.PreferredWidth + 3 : 0;
			lblTitle.SetBounds(3, 3, Math.Max(0, Width - 6), lblTitle.PreferredHeight);
			prgJob.SetBounds(3, lblTitle.Bottom + 3, Math.Max(0, Width - 6 - linkWidth), prgJob.Height);
			lnkCancel.Location = new Point(Width - 3 - lnkCancel.PreferredWidth, prgJob.Top);
		}
	}
}
