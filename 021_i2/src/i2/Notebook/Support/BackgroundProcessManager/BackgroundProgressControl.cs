/*
 * Shows the background jobs of one chart and one submitter as a top-down list of item controls.
 * The constructor subscribes to the process manager's add, update and remove events. Each event is
 * filtered by the chart and submitter, then moved onto the UI thread. It then creates, refreshes
 * or removes an item control, keyed by job Id in mProcessVisuals. Chart and Submitter must be set
 * before any job is shown; resizing re-fits every item to the panel width.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Interop.cyriRo;
using Interop.PlginLib;

namespace i2.Notebook.Support.BackgroundProcessManager
{
	public sealed class BackgroundProgressControl : i2.Windows.Forms.UserControl
	{
		#region Private Data Members 

		LNChart mChart;
		IProcessWorkerJobSubmitter mSubmitter;

		string mCancelText;

		private IContainer components;
		private ThemedTableLayoutPanel tblMain;
		private ThemedLabel lblProgress;
		private ThemedSeparator tspProgress;
		private ThemedFlowLayoutPanel flpProgress;

		/// <summary>
		/// Holds the same item controls as flpProgress.Controls. CreateNewJobVisual and
		/// RemoveJobVisual add and remove in both places, so the two stay in step.
		/// </summary>
		private readonly Dictionary<Guid, BackgroundProgressItemControl> mProcessVisuals =
			new Dictionary<Guid, BackgroundProgressItemControl>();

		private delegate void ProcessJobAction(ProcessWorkerJobInfo jobInfo);

		#endregion

		#region Constructor / Destructor
		/// <summary>
		/// Instantiates a new progress control
		/// </summary>
		public BackgroundProgressControl()
		{
			InitializeComponent();

			// In the designer the control is only laid out, so double buffering and the process
			// manager subscriptions are skipped.
			if (DesignMode) return;

			DoubleBuffered = true;
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

			// We need to hook into the process management mechanism
			ProcessManager.Current.NewJobAdded += NewJobAdded;
			ProcessManager.Current.JobUpdated += JobUpdated;
			ProcessManager.Current.JobRemoved += JobRemoved;
		}
		#endregion

		#region Interface

		public LNChart Chart
		{
			set { mChart = value; }
		}

		public IProcessWorkerJobSubmitter Submitter
		{
			set { mSubmitter = value; }
		}

		public string CancelText
		{
			set { mCancelText = value; }
		}

		#endregion

		#region Process manager event handling

		private void JobRemoved(object sender, ProcessWorkerJobInfo jobInfo)
		{
			InvokeJobHandler((job) => RemoveListedJob(job), jobInfo);
		}

		private void JobUpdated(object sender, ProcessWorkerJobInfo jobInfo)
		{
			InvokeJobHandler((job) => UpdateListedJob(job), jobInfo);
		}

		private void NewJobAdded(object sender, ProcessWorkerJobInfo jobInfo)
		{
			InvokeJobHandler((job) => ListJob(job), jobInfo);
		}

		private void InvokeJobHandler(ProcessJobAction jobHandler, ProcessWorkerJobInfo jobInfo)
		{
			// if this panel isn't displaying anything or has no specific submitter to watch don't do anything!
			if (mChart != null && jobHandler != null && jobInfo.Submitter.Equals(mSubmitter))
			{
				if (InvokeRequired)
				{
					// Invoke blocks the raising thread until the handler has run on the UI thread.
					// Each event is therefore fully applied before the next one from that thread
					// is handled.
					Invoke(jobHandler, jobInfo);
					return;
				}

				jobHandler(jobInfo);
			}
		}
		#endregion

		#region Job management

		private void ListJob(ProcessWorkerJobInfo jobInfo)
		{
			Debug.Assert(!InvokeRequired, "Listing and removing should be handled on the GUI thread!");

			CreateNewJobVisual(jobInfo);
			UpdateProgress(jobInfo);
		}

		private void UpdateListedJob(ProcessWorkerJobInfo jobInfo)
		{
			Debug.Assert(!InvokeRequired, "Listing and removing should be handled on the GUI thread!");

			UpdateProgress(jobInfo);
		}

		private void RemoveListedJob(ProcessWorkerJobInfo jobInfo)
		{
			Debug.Assert(!InvokeRequired, "Listing and removing should be handled on the GUI thread!");

			RemoveJobVisual(jobInfo);
		}
		#endregion

		#region Visual Handling

		private void CreateNewJobVisual(ProcessWorkerJobInfo jobInfo)
		{
			// A repeated add for an Id that is already listed is ignored, so no job gets two
			// visuals.
			if (jobInfo != null && !mProcessVisuals.ContainsKey(jobInfo.Id))
			{
				BackgroundProgressItemControl visual =
					new BackgroundProgressItemControl(jobInfo) {CancelText = mCancelText};

				mProcessVisuals.Add(jobInfo.Id, visual);
				flpProgress.Controls.Add(visual);
				SetJobVisualSize(visual);
			}
		}

		private void SetJobVisualSize(BackgroundProgressItemControl visual)
		{
			// Height 0 leaves the height up to the item. Only the width is constrained, to the
			// client width minus the item's horizontal margin; for example, 150 - (3 + 3) = 144.
			Size prefSize = visual.GetPreferredSize(
				new Size(flpProgress.ClientRectangle.Width - visual.Margin.Horizontal, 0));

			Size curSize = visual.Size;
			// The size is assigned only when it differs, which avoids needless relayouts of the
			// flow panel.
			if (curSize.Width != prefSize.Width || visual.Size.Height != prefSize.Height) 
				visual.Size = prefSize;

		}

		/// <summary>
		/// Update all visuals
		/// </summary>
		public void UpdateProgress()
		{
			Debug.Assert(!InvokeRequired, "Listing and removing should be handled on the GUI thread!");

			// Layout is suspended so all visibility and size changes are laid out once. The
			// finally block resumes it even if an item update throws.
			flpProgress.SuspendLayout();

			try
			{
				foreach (BackgroundProgressItemControl visual in mProcessVisuals.Values)
					UpdateProgress(visual);
			}
			finally
			{
				flpProgress.ResumeLayout();
			}
		}

		private void UpdateProgress(BackgroundProgressItemControl visual)
		{
			// A visual whose chart differs, or whose job has reached any state other than Queued,
			// Running or Success, is hidden. It stays in mProcessVisuals until JobRemoved.
			bool isRelevant = visual.JobInfo.Chart.Equals(mChart) && (
                        visual.JobInfo.State == ProcessWorkerJobState.Queued ||
                        visual.JobInfo.State == ProcessWorkerJobState.Running ||
                        visual.JobInfo.State == ProcessWorkerJobState.Success);

			if (visual.Visible != isRelevant)
				visual.Visible = isRelevant;

			if (!isRelevant) return;

			visual.UpdateState();

			// It may be that the job is finished or cancelled now and *may* have already been removed because
			// it was long completed. Therefore we may need to update here.
			SetJobVisualSize(visual);
		}

		private void UpdateProgress(ProcessWorkerJobInfo jobInfo)
		{
			flpProgress.SuspendLayout();

			try
			{
				if (jobInfo != null && mProcessVisuals.ContainsKey(jobInfo.Id))
				{
					BackgroundProgressItemControl visual = mProcessVisuals[jobInfo.Id];
					UpdateProgress(visual);
				}
			}
			finally
			{
				flpProgress.ResumeLayout();
			}
		}

		private void RemoveJobVisual(ProcessWorkerJobInfo jobInfo)
		{
			// Null jobs and Ids that are not listed are ignored, so a late or repeated remove does
			// nothing.
			if (jobInfo == null || !mProcessVisuals.ContainsKey(jobInfo.Id)) return;

			BackgroundProgressItemControl visual = mProcessVisuals[jobInfo.Id];
			flpProgress.Controls.Remove(visual);
			mProcessVisuals.Remove(jobInfo.Id);
		}
		#endregion

		#region Overrides

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);

			// A width change alters every item's preferred size, so each one is re-fitted.
			foreach (BackgroundProgressItemControl visual in mProcessVisuals.Values)
				SetJobVisualSize(visual);
		}
		#endregion

		#region Dispose Pattern

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Component Designer generated code

		private void InitializeComponent()
		{
			this.tblMain = new ThemedTableLayoutPanel();
			this.lblProgress = new ThemedLabel();
			this.tspProgress = new ThemedSeparator();
			this.flpProgress = new ThemedFlowLayoutPanel();
			this.tblMain.SuspendLayout();
			this.SuspendLayout();
			// 
			// tblMain
			// 
			this.tblMain.BackColor = Color.Transparent;
			this.tblMain.ColumnCount = 1;
			this.tblMain.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
			this.tblMain.Controls.Add(this.lblProgress, 0, 0);
			this.tblMain.Controls.Add(this.tspProgress, 0, 1);
			this.tblMain.Controls.Add(this.flpProgress, 0, 2);
			this.tblMain.Dock = DockStyle.Fill;
			this.tblMain.Location = new Point(0, 0);
			this.tblMain.Margin = new Padding(0);
			this.tblMain.Mirrored = false;
			this.tblMain.Name = "tblMain";
			this.tblMain.PaintStyle = PaintType.FlatTab;
			this.tblMain.RowCount = 3;
			this.tblMain.RowStyles.Add(new RowStyle());
			this.tblMain.RowStyles.Add(new RowStyle());
			this.tblMain.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
			this.tblMain.Size = new Size(150, 150);
			this.tblMain.TabIndex = 0;
			// 
			// lblProgress
			// 
			this.lblProgress.Anchor = AnchorStyles.Left | AnchorStyles.Right;
			this.lblProgress.AutoEllipsis = true;
			this.lblProgress.AutoSize = true;
			this.lblProgress.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.lblProgress.IsFilePathLabel = false;
			this.lblProgress.Location = new Point(3, 3);
			this.lblProgress.Margin = new Padding(3, 3, 3, 0);
			this.lblProgress.Name = "lblProgress";
			this.lblProgress.PaintStyle = PaintType.FlatTab;
			this.lblProgress.Size = new Size(144, 14);
			this.lblProgress.TabIndex = 0;
			this.lblProgress.Text = "Progress";
			this.lblProgress.TextStyle = TextType.Themed;
			// 
			// tspProgress
			// 
			this.tspProgress.Anchor = AnchorStyles.Left | AnchorStyles.Right;
			this.tspProgress.AutoSize = true;
			this.tspProgress.Location = new Point(3, 20);
			this.tspProgress.Name = "tspProgress";
			this.tspProgress.Orientation = Orientation.Horizontal;
			this.tspProgress.PaintStyle = PaintType.FlatTab;
			this.tspProgress.Size = new Size(144, 2);
			this.tspProgress.TabIndex = 1;
			// 
			// flpProgress
			// 
			this.flpProgress.AutoScroll = true;
			this.flpProgress.Dock = DockStyle.Fill;
			this.flpProgress.FlowDirection = FlowDirection.TopDown;
			this.flpProgress.Location = new Point(0, 25);
			this.flpProgress.Margin = new Padding(0);
			this.flpProgress.Name = "flpProgress";
			this.flpProgress.PaintStyle = PaintType.FlatTab;
			this.flpProgress.Size = new Size(150, 125);
			this.flpProgress.TabIndex = 2;
			this.flpProgress.WrapContents = false;
			// 
			// BackgroundProgressControl
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.tblMain);
			this.Name = "BackgroundProgressControl";
			this.tblMain.ResumeLayout(false);
			this.tblMain.PerformLayout();
			this.ResumeLayout(false);
		}

		#endregion
	}
}
