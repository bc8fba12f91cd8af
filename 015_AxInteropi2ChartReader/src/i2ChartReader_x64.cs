/*
 * Wraps an ActiveX chart reader control in a Windows Forms AxHost so it can sit on a form,
 * exposing its COM properties and methods as managed members. Each member throws
 * InvalidActiveXStateException until the underlying object is attached. AxHost calls
 * AttachInterfaces to fetch the COM interface into ocx; CreateSink then connects an
 * Axi2ChartReaderEventMulticaster to the control's event connection point, and DetachSink
 * disconnects it. COM events reach the multicaster, which packs their arguments into small
 * event-data objects and calls the wrapper's internal Raise methods, and these invoke the managed
 * handlers added through the four events. Keyboard input is rerouted: WndProc claims all keys from
 * the dialog manager, and PreProcessMessage turns WM_KEYDOWN and WM_KEYUP into KeyEventArgs with
 * Control and Shift added, raising the wrapper's own KeyDown and KeyUp events and swallowing any
 * message those handlers mark as handled.
 */
namespace AxInterop.i2ChartReader
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.ComponentModel;
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// DesignTimeVisible and ToolboxItem let the control appear in the designer toolbox, and
    /// DefaultEvent names the event the designer wires up when the control is double-clicked.
    /// ClsidAttribute carries the COM class id, the same id that is passed as a string to the base
    /// constructor.
    /// </summary>
    [DesignTimeVisible(true)]
    [DefaultEvent("DataCommandStateChangeAfter")]
    [ToolboxItem(true)]
    [AxHost.ClsidAttribute("{29C44e95-28D6-4C95-8DEF-A666763F5B70}")] 
    public class Axi2ChartReader : AxHost
    {
        /// <summary>
        /// Win32 keyboard message ids, compared against Message.Msg in PreProcessMessage.
        /// </summary>
        private const int WM_KEYDOWN = 0x100;
        private const int WM_KEYUP = 0x101;

        /// <summary>
        /// The dialog manager sends WM_GETDLGCODE to ask which keys a control handles; WndProc
        /// answers with DLGC_WANTALLKEYS so that keys otherwise used for dialog navigation reach
        /// this control.
        /// </summary>
        private const int WM_GETDLGCODE = 0x0087;
        private const int DLGC_WANTALLKEYS = 0x0004;

       /// <summary>
       /// GetKeyState reports a virtual key's state as of the message being processed; its high
       /// bit, 0x8000, is set while the key is down, which is the test PreProcessMessage applies.
       /// </summary>
       [DllImport("user32.dll")]
        private static extern int GetKeyState(int virtKey); 

        /// <summary>
        /// Holds the COM interface fetched in AttachInterfaces. Every property and method checks it
        /// for null, so a call made before the ActiveX object exists throws
        /// InvalidActiveXStateException instead of NullReferenceException.
        /// </summary>
        private Interop.i2ChartReader._DChartReader ocx;
        /// <summary>
        /// The sink object that receives COM events; cookie is its live connection to the control's
        /// connection point, created in CreateSink and released in DetachSink.
        /// </summary>
        private Axi2ChartReaderEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;


        public Axi2ChartReader() : 
                base("29C44e95-28D6-4C95-8DEF-A666763F5B70")
        {
            // Registers AboutBox with AxHost so the designer can offer an About command; AboutBox
            // itself throws if ocx is not yet attached.
            SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
        }

        #region _DChartReader Properties

        /// <summary>
        /// Every property in this region follows one pattern. It checks ocx, throws
        /// InvalidActiveXStateException naming the member and whether a get or a set failed, and
        /// otherwise forwards directly to the COM interface. Hidden serialization keeps the
        /// designer from writing these values into form code, so they are only read or set at run
        /// time.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual System.Object Application
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Application", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Application;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Application", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Application = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual System.String HelpFilePath
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HelpFilePath", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.HelpFilePath;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HelpFilePath", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.HelpFilePath = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual int LocaleId
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("LocaleId", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.LocaleId;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("LocaleId", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.LocaleId = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual bool ToolbarVisible
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToolbarVisible", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ToolbarVisible;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ToolbarVisible", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.ToolbarVisible = value;
            }
        }
        
        /// <summary>
        /// DispId -518 is the standard COM stock dispatch id for a Caption property, unlike the
        /// small positive ids used by the other properties.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-518)]
        public virtual System.String Caption
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Caption;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Caption = value;
            }
        }

        #endregion _DChartReader Properties

        #region _DChartReader Event delegates

        /// <summary>
        /// Backing delegates for the four events. Null means no subscribers, and each Raise method
        /// checks for that before invoking.
        /// </summary>
        private _DChartReaderEvents_MouseDragFinishDoEventHandler _DChartReaderEvents_MouseDragFinishDoEvent;
        private _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler _DChartReaderEvents_ViewCommandStateChangeAfterEvent;
        private _DChartReaderEvents_OnChartLoadCompletedEventHandler _DChartReaderEvents_OnChartLoadCompletedEvent;
        private _DChartReaderEvents_DataCommandStateChangeAfterEventHandler _DChartReaderEvents_DataCommandStateChangeAfterEvent;

        #endregion _DChartReader Event delegates

        #region _DChartReader Events

        [CLSCompliant(false)]
        public event _DChartReaderEvents_MouseDragFinishDoEventHandler MouseDragFinishDo
        {
            // Synchronized locks on this instance for the add and remove accessors, so two
            // concurrent subscriptions cannot lose a handler between Delegate.Combine building the
            // new delegate and the field being stored.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {

                _DChartReaderEvents_MouseDragFinishDoEvent = (_DChartReaderEvents_MouseDragFinishDoEventHandler)System.Delegate.Combine(_DChartReaderEvents_MouseDragFinishDoEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // Delegate.Remove drops the last matching occurrence of the handler; removing a
                // handler that was never added leaves the field as it was.
                _DChartReaderEvents_MouseDragFinishDoEvent = (_DChartReaderEvents_MouseDragFinishDoEventHandler)System.Delegate.Remove(_DChartReaderEvents_MouseDragFinishDoEvent, value);
            }
        }

        /// <summary>
        /// Same synchronized combine and remove pattern as MouseDragFinishDo, backed by its own
        /// delegate field; the next two events repeat it.
        /// </summary>
        [CLSCompliant(false)]
        public event _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler ViewCommandStateChangeAfter
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {

                _DChartReaderEvents_ViewCommandStateChangeAfterEvent = (_DChartReaderEvents_ViewCommandStateChangeAfterEventHandler)System.Delegate.Combine(_DChartReaderEvents_ViewCommandStateChangeAfterEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _DChartReaderEvents_ViewCommandStateChangeAfterEvent = (_DChartReaderEvents_ViewCommandStateChangeAfterEventHandler)System.Delegate.Remove(_DChartReaderEvents_ViewCommandStateChangeAfterEvent, value);
            }
        }

        [CLSCompliant(false)]
        public event _DChartReaderEvents_OnChartLoadCompletedEventHandler OnChartLoadCompleted
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {

                _DChartReaderEvents_OnChartLoadCompletedEvent = (_DChartReaderEvents_OnChartLoadCompletedEventHandler)System.Delegate.Combine(_DChartReaderEvents_OnChartLoadCompletedEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _DChartReaderEvents_OnChartLoadCompletedEvent = (_DChartReaderEvents_OnChartLoadCompletedEventHandler)System.Delegate.Remove(_DChartReaderEvents_OnChartLoadCompletedEvent, value);
            }
        }

        [CLSCompliant(false)]
        public event _DChartReaderEvents_DataCommandStateChangeAfterEventHandler DataCommandStateChangeAfter
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {

                _DChartReaderEvents_DataCommandStateChangeAfterEvent = (_DChartReaderEvents_DataCommandStateChangeAfterEventHandler)System.Delegate.Combine(_DChartReaderEvents_DataCommandStateChangeAfterEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _DChartReaderEvents_DataCommandStateChangeAfterEvent = (_DChartReaderEvents_DataCommandStateChangeAfterEventHandler)System.Delegate.Remove(_DChartReaderEvents_DataCommandStateChangeAfterEvent, value);
            }
        }
        #endregion _DChartReader Events
        #region _DChartReader Methods
        
        /// <summary>
        /// Methods in this region use the same null guard as the properties, with
        /// ActiveXInvokeKind.MethodInvoke, and return the COM result unchanged. None of them check
        /// their arguments, so strings and numbers reach the control exactly as given.
        /// </summary>
        public virtual System.Object GetOnlineiLink()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetOnlineiLink", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetOnlineiLink();
        }

        public virtual void AboutBox()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }

        public virtual void SelectionGroup(int selection, bool toggle, bool selOnly)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SelectionGroup", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SelectionGroup(selection, toggle, selOnly);
        }

        /// <summary>
        /// The two option enums come from the Interop.i2ChartReader assembly and are passed to the
        /// control as is.
        /// </summary>
        [CLSCompliant(false)]
        public virtual bool Search(System.String text, Interop.i2ChartReader.SearchAreaOption area, bool searchLabel, bool searchIdentity, Interop.i2ChartReader.SearchActionOption action)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Search", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Search(text, area, searchLabel, searchIdentity, action);
        }

        public virtual bool RestoreSnapshot(System.String snapshotName)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("RestoreSnapshot", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.RestoreSnapshot(snapshotName);
        }

        public virtual bool LoadURL(System.String uRL)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("LoadURL", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.LoadURL(uRL);
        }

        public virtual bool Save(System.String pathName)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Save", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Save(pathName);
        }

        public virtual bool Is6Point0Format()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Is6Point0Format", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Is6Point0Format();
        }

        public virtual bool SaveIn6Point0Format(System.String pathName)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SaveIn6Point0Format", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.SaveIn6Point0Format(pathName);
        }

        public virtual bool Load(System.String pathName)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Load", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Load(pathName);
        }

        public virtual int GetViewCommandState()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetViewCommandState", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetViewCommandState();
        }

        public virtual int GetVersion()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetVersion", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetVersion();
        }

        public virtual int GetDataCommandState()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetDataCommandState", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.GetDataCommandState();
        }

        /// <summary>
        /// The integer command is passed straight through; the values it accepts are decided by the
        /// control, not by this wrapper.
        /// </summary>
        public virtual void CallCommand(int command)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("CallCommand", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.CallCommand(command);
        }
        #endregion _DChartReader Methods

        /// <summary>
        /// AxHost calls this to hook up events. It hands ocx to ConnectionPointCookie, so it relies
        /// on AttachInterfaces having set ocx first. Advising the _DChartReaderEvents connection
        /// point makes the COM control call the multicaster's methods. If that fails, the exception
        /// is discarded and the control still works, but no events are raised.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new Axi2ChartReaderEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(Interop.i2ChartReader._DChartReaderEvents));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Releases the connection made in CreateSink so the control stops calling the multicaster;
        /// any exception from the disconnect is discarded.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// GetOcx returns the ActiveX object that AxHost created. If the cast to _DChartReader
        /// fails, the exception is discarded and ocx stays null, and every wrapped member then
        /// throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = (Interop.i2ChartReader._DChartReader)GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// The multicaster calls this once per COM event. It invokes the subscribed handlers in
        /// order with one shared event object, so a handler sees field changes made by earlier
        /// handlers; this matters for enableDefault.
        /// </summary>
        internal void RaiseOnMouseDragFinishDo(object sender, _DChartReaderEvents_MouseDragFinishDoEvent e)
        {
            if (_DChartReaderEvents_MouseDragFinishDoEvent != null)
            {
                _DChartReaderEvents_MouseDragFinishDoEvent(sender, e);
            }
        }

        internal void RaiseOnViewCommandStateChangeAfter(object sender, _DChartReaderEvents_ViewCommandStateChangeAfterEvent e)
        {
            if (_DChartReaderEvents_ViewCommandStateChangeAfterEvent != null)
            {
                _DChartReaderEvents_ViewCommandStateChangeAfterEvent(sender, e);
            }
        }

        internal void RaiseOnOnChartLoadCompleted(object sender, _DChartReaderEvents_OnChartLoadCompletedEvent e)
        {
            if (_DChartReaderEvents_OnChartLoadCompletedEvent != null)
            {
                _DChartReaderEvents_OnChartLoadCompletedEvent(sender, e);
            }
        }

        internal void RaiseOnDataCommandStateChangeAfter(object sender, _DChartReaderEvents_DataCommandStateChangeAfterEvent e)
        {
            if (_DChartReaderEvents_DataCommandStateChangeAfterEvent != null)
            {
                _DChartReaderEvents_DataCommandStateChangeAfterEvent(sender, e);
            }
        }

                //////// keyboard functions and events
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public new event KeyEventHandler KeyDown;
        /// <summary>
        /// new hides Control's KeyDown and KeyUp. Browsable and EditorBrowsable put these
        /// replacements in the designer's event list and in code completion. OnKeyDown and OnKeyUp
        /// raise only these two events.
        /// </summary>
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public new event KeyEventHandler KeyUp;

        /// <summary>
        /// Raises the KeyDown declared here, with this control as sender, without calling
        /// base.OnKeyDown; PreProcessMessage reads Handled from the same args afterwards.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (KeyDown != null)
            {
                KeyDown((Object)this, e);
            }
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (KeyUp != null)
            {
                KeyUp((Object)this, e);
            }

        }

        /// <summary>
        /// Re-entry guard set while PreProcessMessage runs. A nested call made during handler code
        /// or base.PreProcessMessage returns false at once instead of raising the key events a
        /// second time.
        /// </summary>
        bool processingMsg = false;
        public override bool PreProcessMessage(ref Message m)
        {
            //If we're already processing a message, do nothing.
            if (processingMsg)
            {
                return false;
            }

            // Modifier flags taken from the live keyboard state; only Control and Shift are added,
            // and the value starts at zero on each call, so no flags carry over from an earlier
            // message.
            int synth_shift = 0;
            bool ptm = false;
            try
            {
                processingMsg = true;
                switch (m.Msg)
                {
                    case WM_KEYDOWN:
                        // Worked example: holding Ctrl and pressing C gives WParam 0x43 (Keys.C).
                        // Keys.Control is 0x20000, so the args carry 0x20043, whose KeyCode is C
                        // and whose Modifiers is Control.
                        if ((GetKeyState((int)Keys.ControlKey) & 0x8000) != 0)
                            synth_shift |= (int)Keys.Control;
                        if ((GetKeyState((int)Keys.ShiftKey) & 0x8000) != 0)
                            synth_shift |= (int)Keys.Shift;

                        KeyEventArgs KD = new KeyEventArgs((Keys)(((int)m.WParam) | synth_shift));
                        OnKeyDown(KD);
                        // When a handler sets Handled, the message counts as consumed: returning
                        // true keeps it from being dispatched on to the control, and Result is
                        // zeroed.
                        if (KD.Handled)
                        {
                             m.Result = IntPtr.Zero;
                            return true;
                        }
                        break;
 
                    // Same steps as WM_KEYDOWN, but this branch raises KeyUp.
                    case WM_KEYUP:
                        if ((GetKeyState((int)Keys.ControlKey) & 0x8000) != 0)
                            synth_shift |= (int)Keys.Control;
                        if ((GetKeyState((int)Keys.ShiftKey) & 0x8000) != 0)
                            synth_shift |= (int)Keys.Shift;

                        KeyEventArgs KU = new KeyEventArgs((Keys)(((int)m.WParam) | synth_shift));
                        OnKeyUp(KU);
                        if (KU.Handled)
                        {
                            m.Result = IntPtr.Zero;
                            return true;
                        }
                        break;
                }
                // Messages that no handler consumed, and every other message type, go through
                // AxHost's own preprocessing, and its answer is returned.
                ptm = base.PreProcessMessage(ref m);
            }
            finally
            {
                // Cleared in finally so an exception thrown by a handler does not leave the guard
                // set and block all later key preprocessing.
                processingMsg = false;
            }
            return ptm;
        }

        /// <summary>
        /// Answers WM_GETDLGCODE itself without calling base, so the ActiveX control's own reply to
        /// it is never used; every other message goes to AxHost unchanged.
        /// </summary>
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            int msg = m.Msg;
            // WM_GETDLGCODE
            if (msg == WM_GETDLGCODE)
            {
                m.Result = new IntPtr(DLGC_WANTALLKEYS);
                return; 
            }
            base.WndProc(ref m);
        }
    } // class Axi2ChartReader

  /// <summary>
  /// Event data for Axi2ChartReader.MouseDragFinishDo
  /// </summary>
  [CLSCompliant(false)]
  public class  _DChartReaderEvents_MouseDragFinishDoEvent
  {
    /// <summary>
    /// Public fields carry the drag data. Handlers may write enableDefault, which the multicaster
    /// copies back to the control; the other fields are filled in from the event and never read
    /// back.
    /// </summary>
    public short button;
    public short shift;
    public int chartX;
    public int chartY;
    public object chartItem;
    public object view;
    public bool enableDefault;
    public _DChartReaderEvents_MouseDragFinishDoEvent(short button, short shift, int chartX, int chartY, object chartItem, object view, bool enableDefault)
    {
      this.button = button;
      this.shift = shift;
      this.chartX = chartX;
      this.chartY = chartY;
      this.chartItem = chartItem;
      this.view = view;
      this.enableDefault = enableDefault;
    }
  }

  /// <summary>
  /// Event data for Axi2ChartReader.ViewCommandStateChangeAfter
  /// </summary>
  [CLSCompliant(false)]
  public class _DChartReaderEvents_ViewCommandStateChangeAfterEvent
  {
    /// <summary>
    /// Both masks are stored exactly as the control sent them; the wrapper does not interpret them.
    /// </summary>
    public int newCmdMask;
    public int oldCmdMask;
    public _DChartReaderEvents_ViewCommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask)
    {
      this.newCmdMask = newCmdMask;
      this.oldCmdMask = oldCmdMask;
    }
  }

  /// <summary>
  /// Event data for Axi2ChartReader.OnChartLoadCompleted
  /// </summary>
  [CLSCompliant(false)]
  public class _DChartReaderEvents_OnChartLoadCompletedEvent
  {
    /// <summary>
    /// The load result as reported by the control: the uRL that was loaded and whether it
    /// succeeded.
    /// </summary>
    public string uRL;
    public bool succeeded;
    public _DChartReaderEvents_OnChartLoadCompletedEvent(string uRL, bool succeeded)
    {
      this.uRL = uRL;
      this.succeeded = succeeded;
    }
  }

  /// <summary>
  /// Event data for Axi2ChartReader.DataCommandStateChangeAfter
  /// </summary>
  [CLSCompliant(false)]
  public class _DChartReaderEvents_DataCommandStateChangeAfterEvent
  {
    /// <summary>
    /// Same shape as the view command event data, used for the data command state change.
    /// </summary>
    public int newCmdMask;
    public int oldCmdMask;
    public _DChartReaderEvents_DataCommandStateChangeAfterEvent(int newCmdMask, int oldCmdMask)
    {
      this.newCmdMask = newCmdMask;
      this.oldCmdMask = oldCmdMask;
    }
  } 

  /// <summary>
  /// Handler signature for MouseDragFinishDo. The sender is the Axi2ChartReader wrapper, because
  /// the multicaster passes its parent rather than itself.
  /// </summary>
  [CLSCompliant(false)]
  public delegate void _DChartReaderEvents_MouseDragFinishDoEventHandler(object sender, _DChartReaderEvents_MouseDragFinishDoEvent e);

  [CLSCompliant(false)]
  public delegate void _DChartReaderEvents_ViewCommandStateChangeAfterEventHandler(object sender, _DChartReaderEvents_ViewCommandStateChangeAfterEvent e);

  [CLSCompliant(false)]
  public delegate void _DChartReaderEvents_OnChartLoadCompletedEventHandler(object sender, _DChartReaderEvents_OnChartLoadCompletedEvent e);

  [CLSCompliant(false)]
  public delegate void _DChartReaderEvents_DataCommandStateChangeAfterEventHandler(object sender, _DChartReaderEvents_DataCommandStateChangeAfterEvent e);


  /// <summary>
  /// Handles Events from the Axi2ChartReader Class
  /// </summary>
  public class Axi2ChartReaderEventMulticaster : Interop.i2ChartReader._DChartReaderEvents
  {
    /// <summary>
    /// The wrapper whose Raise methods receive every event. It is set once in the constructor and
    /// never changed.
    /// </summary>
    private Axi2ChartReader parent;
    public Axi2ChartReaderEventMulticaster(Axi2ChartReader parent)
    {
       this.parent = parent;
    }


       /// <summary>
       /// enableDefault is the only by-reference argument. It goes into the event object, handlers
       /// may change it, and the final value is written back to the ref parameter so the COM
       /// control sees it when this call returns. For example, if the control passes true and one
       /// handler sets e.enableDefault to false, the control receives false.
       /// </summary>
       public virtual void MouseDragFinishDo(short button, short shift, int chartX, int chartY, object chartItem, object view, ref bool enableDefault)
       {
           _DChartReaderEvents_MouseDragFinishDoEvent e = new _DChartReaderEvents_MouseDragFinishDoEvent(button, shift, chartX, chartY, chartItem, view, enableDefault);
           this.parent.RaiseOnMouseDragFinishDo(parent, e);
           enableDefault = e.enableDefault;
       }

       /// <summary>
       /// Wraps the two masks and forwards them to the parent; nothing is returned to the control.
       /// </summary>
       public virtual void ViewCommandStateChangeAfter(int newCmdMask, int oldCmdMask)
       {
           _DChartReaderEvents_ViewCommandStateChangeAfterEvent e = new _DChartReaderEvents_ViewCommandStateChangeAfterEvent(newCmdMask, oldCmdMask);
           this.parent.RaiseOnViewCommandStateChangeAfter(parent, e);
       }

       /// <summary>
       /// Forwards uRL and succeeded; handlers receive the wrapper as sender, not this sink.
       /// </summary>
       public virtual void OnChartLoadCompleted(string uRL, bool succeeded)
       {
           _DChartReaderEvents_OnChartLoadCompletedEvent e = new _DChartReaderEvents_OnChartLoadCompletedEvent(uRL, succeeded);
           this.parent.RaiseOnOnChartLoadCompleted(parent, e);
       }

       public virtual void DataCommandStateChangeAfter(int newCmdMask, int oldCmdMask)
       {
           _DChartReaderEvents_DataCommandStateChangeAfterEvent e = new _DChartReaderEvents_DataCommandStateChangeAfterEvent(newCmdMask, oldCmdMask);
           this.parent.RaiseOnDataCommandStateChangeAfter(parent, e);
       }
  }
} // namespace AxInterop.i2ChartReader
