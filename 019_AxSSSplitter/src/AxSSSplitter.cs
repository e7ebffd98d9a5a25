using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using SSSplitter; 

namespace AxSSSplitter
{
    /// <summary>
    /// SplitterControl implements a Graphical Splitter Control that can be used 
    /// to divide up forms, canvases and other Window areas into resizable Panes
    /// </summary>
    [
        System.Windows.Forms.AxHost.ClsidAttribute("{8c3d4aa7-2599-11d2-baf1-00104b9e0792}"),
        DesignTimeVisible(true)
    ]
    public class AxSSSplitter : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Typed view of the hosted control; it stays null until AttachInterfaces succeeds. Each
        /// wrapper checks it first so callers get InvalidActiveXStateException instead of a
        /// NullReferenceException.
        /// </summary>
        private SSSplitter.ISSSplitter ocx = null;

        /// <summary>
        /// Holds the COM sink for as long as the connection is live.
        /// </summary>
        private AxSSSplitterEventMulticaster eventMulticaster = null;
        /// <summary>
        /// Token for the event subscription; DetachSink uses it to disconnect.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie = null;
    
        // Event definitions 
        private DSSSplitterEvents_SplitterStartDragEventHandler OnSplitterStartDragEvent = null;
        private System.EventHandler OnSplitterEndDragEvent = null;
        private DSSSplitterEvents_MouseDownEventHandler OnMouseDownEventEvent = null;
        private DSSSplitterEvents_MouseMoveEventHandler OnMouseMoveEventEvent = null;
        private DSSSplitterEvents_MouseUpEventHandler OnMouseUpEventEvent = null;
        private System.EventHandler OnClickEventEvent = null;
        private System.EventHandler OnDblClickEvent = null;
        private DSSSplitterEvents_ResizeEventHandler OnResizeEventEvent = null;
        

        /// <summary>
        /// Initializes a new instance of AxSSSplitter
        /// </summary>
        public AxSSSplitter() : base("8c3d4aa7-2599-11d2-baf1-00104b9e0792") 
        {
            // Routes the designer's About command to this class's AboutBox. AboutBox needs ocx, so
            // it throws if it runs before the control is attached.
            SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
        }
        
        #region Properties
        /// <summary>
        /// Determines the area of a parent Container clipped out by child Controls
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1319)]
        public virtual bool ClipControls {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("ClipControls", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.ClipControls;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("ClipControls", ActiveXInvokeKind.PropertySet);
                }
                ocx.ClipControls = value;
            }
        }
        
        /// <summary>
        /// Width of splitter bar between Panes
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1300)]
        public virtual short SplitterBarWidth {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarWidth", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SplitterBarWidth;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarWidth", ActiveXInvokeKind.PropertySet);
                }
                ocx.SplitterBarWidth = value;
            }
        }
        
        /// <summary>
        /// Style of joint between sub-splitters
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1301)]
        public virtual SSSplitter.Constants_SplitterBarJoinStyle SplitterBarJoinStyle {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarJoinStyle", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SplitterBarJoinStyle;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarJoinStyle", ActiveXInvokeKind.PropertySet);
                }
                ocx.SplitterBarJoinStyle = value;
            }
        }
        
        /// <summary>
        /// Should resizing be done with a highlight bar as you drag it or actually resize it during the drag
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1312)]
        public virtual SSSplitter.Constants_SplitterResizeStyle SplitterResizeStyle {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterResizeStyle", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SplitterResizeStyle;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterResizeStyle", ActiveXInvokeKind.PropertySet);
                }
                ocx.SplitterResizeStyle = value;
            }
        }
        
        /// <summary>
        /// Splitter bar appearance - flat or 3d sunken
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1313)]
        public virtual SSSplitter.Constants_SplitterBarAppearance SplitterBarAppearance {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarAppearance", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SplitterBarAppearance;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("SplitterBarAppearance", ActiveXInvokeKind.PropertySet);
                }
                ocx.SplitterBarAppearance = value;
            }
        }
        
        /// <summary>
        /// Determines whether or not the control displays with a border
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-504)]
        public virtual SSSplitter.Constants_BorderStyle BorderStyle {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.BorderStyle;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertySet);
                }
                ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Collection of panes in this splitter
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), DispId(1302)]
        public virtual SSSplitter.Panes Panes {
            // Read-only collection, hidden from the property grid because it is only available at
            // run time once the control exists.
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("Panes", ActiveXInvokeKind.PropertyGet);
                }
                // The Panes object is returned as given by the control; the wrapper keeps no copy
                // of its own.
                return ocx.Panes;
            }
        }
        
        /// <summary>
        /// Enables/Disables the specified ActiveX Control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true), DispId(-514)]
        public override bool Enabled {
            get {
                // Reads from the native control only once it exists and its properties are valid.
                // Before that it falls back to the value AxHost keeps.
                if ((ocx != null) && PropsValid()) {
                    return ocx.Enabled;
                }
                return base.Enabled;
            }
            set {
                // The base value is set first so that a value given before the control is attached
                // is still kept. The native control is only updated once ocx exists.
                base.Enabled = value;
                if (ocx != null) {
                    ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// Locks the height and width of the Panes in the splitter  
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1318)]
        public virtual bool Locked {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("Locked", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Locked;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("Locked", ActiveXInvokeKind.PropertySet);
                }
                ocx.Locked = value;
            }
        }
        
        /// <summary>
        /// Returns/sets the background color used to display text and graphics in an object.
        /// </summary>
        [ComAliasName("System.UInt32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true), DispId(-501)]
        public override Color BackColor {
            get {
                // Converts the control's OLE color to a Color. Until the control is ready, the
                // color AxHost keeps is returned instead.
                if ((ocx != null) && PropsValid()) {
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set {
                // Stored on the base first for the same reason as Enabled, then pushed to the
                // native control as an OLE color.
                base.BackColor = value;
                if (ocx != null) {
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Returns or sets extra data for an object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(39)]
        public virtual object TagVariant {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("TagVariant", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.TagVariant;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("TagVariant", ActiveXInvokeKind.PropertySet);
                }
                // The VARIANT is assigned through let_TagVariant, a by-value property put, not
                // through the property setter, which the interface may expose as a by-reference
                // set.
                ocx.let_TagVariant(value);
            }
        }
        
        /// <summary>
        /// Returns/sets a value determining whether an object is automatically resized to display its entire contents.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-500)]
        public virtual SSSplitter.Constants_AutoSize CtlAutoSize {
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("CtlAutoSize", ActiveXInvokeKind.PropertyGet);
                }
                // Exposed as CtlAutoSize because the control's AutoSize property uses a
                // splitter-specific enum and cannot reuse the name of Control.AutoSize.
                return ocx.AutoSize;
            }
            set {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("CtlAutoSize", ActiveXInvokeKind.PropertySet);
                }
                ocx.AutoSize = value;
            }
        }
        
        /// <summary>
        /// Returns a handle (from Microsoft Windows) to an object's window.
        /// </summary>
        [ComAliasName("System.Int32"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), DispId(-515)]
        public virtual int hWnd {
            // Read-only. This is the native control's window handle as a 32-bit int, kept separate
            // from Control.Handle.
            get {
                if (ocx == null) {
                    throw new InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertyGet);
                }
                return ocx.hWnd;
            }
        }
        #endregion
        
        #region Events

        /// <summary>
        /// Kicks off the panes being adjusted when user drags the splitter bar
        /// </summary>
        public event DSSSplitterEvents_SplitterStartDragEventHandler SplitterStartDrag {
            // Synchronized accessors lock on the instance, so concurrent add and remove calls
            // cannot lose each other's Delegate.Combine result.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnSplitterStartDragEvent = (DSSSplitterEvents_SplitterStartDragEventHandler)Delegate.Combine(OnSplitterStartDragEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnSplitterStartDragEvent = (DSSSplitterEvents_SplitterStartDragEventHandler)Delegate.Remove(OnSplitterStartDragEvent, value);
            }
        }
        /// <summary>
        /// Called after the SplitterStartDrag event
        /// </summary>
        public event System.EventHandler SplitterEndDrag {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnSplitterEndDragEvent = (System.EventHandler)Delegate.Combine(OnSplitterEndDragEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnSplitterEndDragEvent = (System.EventHandler)Delegate.Remove(OnSplitterEndDragEvent, value);
            }
        }
        /// <summary>
        /// Occurs when the user presses a mouse button while an object has the focus over a pane
        /// </summary>
        public event DSSSplitterEvents_MouseDownEventHandler MouseDownEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnMouseDownEventEvent = (DSSSplitterEvents_MouseDownEventHandler)Delegate.Combine(OnMouseDownEventEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnMouseDownEventEvent = (DSSSplitterEvents_MouseDownEventHandler)Delegate.Remove(OnMouseDownEventEvent, value);
            }
        }
        /// <summary>
        /// Occurs when the user moves the mouse over a pane
        /// </summary>
        public event DSSSplitterEvents_MouseMoveEventHandler MouseMoveEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnMouseMoveEventEvent = (DSSSplitterEvents_MouseMoveEventHandler)Delegate.Combine(OnMouseMoveEventEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnMouseMoveEventEvent = (DSSSplitterEvents_MouseMoveEventHandler)Delegate.Remove(OnMouseMoveEventEvent, value);
            }
        }
        /// <summary>
        /// Occurs when the user releases a mouse button while an object has the focus over a pane
        /// </summary>
        public event DSSSplitterEvents_MouseUpEventHandler MouseUpEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnMouseUpEventEvent = (DSSSplitterEvents_MouseUpEventHandler)Delegate.Combine(OnMouseUpEventEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnMouseUpEventEvent = (DSSSplitterEvents_MouseUpEventHandler)Delegate.Remove(OnMouseUpEventEvent, value);
            }
        }
        /// <summary>
        /// Mouse click over a pane
        /// </summary>
        public event System.EventHandler ClickEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnClickEventEvent = (System.EventHandler)Delegate.Combine(OnClickEventEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnClickEventEvent = (System.EventHandler)Delegate.Remove(OnClickEventEvent, value);
            }
        }
        /// <summary>
        /// Occurs when the user presses and releases a mouse button and then presses and releases it again over a pane
        /// </summary>
        public event System.EventHandler DblClick {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnDblClickEvent = (System.EventHandler)Delegate.Combine(OnDblClickEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnDblClickEvent = (System.EventHandler)Delegate.Remove(OnDblClickEvent, value);
            }
        }
        /// <summary>
        /// Raised when splitter is resized
        /// </summary>
        public event DSSSplitterEvents_ResizeEventHandler ResizeEvent {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                OnResizeEventEvent = (DSSSplitterEvents_ResizeEventHandler)Delegate.Combine(OnResizeEventEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                OnResizeEventEvent = (DSSSplitterEvents_ResizeEventHandler)Delegate.Remove(OnResizeEventEvent, value);
            }
        }
        #endregion
        
        #region Methods
        /// <summary>
        /// Throws InvalidActiveXStateException when the control is not attached, like every other
        /// wrapped method in this region.
        /// </summary>
        public virtual void AboutBox() {

            if (ocx == null) {
                throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();

        }
        /// <summary>
        /// The argument is handed to the control unchanged; the object type lets the COM interop
        /// layer marshal it as a VARIANT.
        /// </summary>
        public virtual void PlaySoundFile(object soundFile) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("PlaySoundFile", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.PlaySoundFile(soundFile);

        }
        /// <summary>
        /// Hides Control.Refresh so the call goes to the native control's own repaint rather than
        /// the WinForms invalidate.
        /// </summary>
        public virtual void Refresh() {

            if (ocx == null) {
                throw new InvalidActiveXStateException("Refresh", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Refresh();

        }
        /// <summary>
        /// Finds the pane tied to the given control. The result is whatever the native control
        /// returns, with no check in this wrapper.
        /// </summary>
        public virtual SSSplitter.Pane PaneFromControl(object val) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("PaneFromControl", ActiveXInvokeKind.MethodInvoke);
            }
            SSSplitter.Pane _retVal = ocx.PaneFromControl(val);

            return _retVal;
        }
        /// <summary>
        /// The coordinates are passed straight to the native control in its own units. This wrapper
        /// does no scaling.
        /// </summary>
        public virtual SSSplitter.Pane PaneFromPosition(float xPos, float yPos) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("PaneFromPosition", ActiveXInvokeKind.MethodInvoke);
            }
            SSSplitter.Pane _retVal = ocx.PaneFromPosition(xPos, yPos);

            return _retVal;
        }
        /// <summary>
        /// Same inputs as PaneFromPosition, sent to the control's extended lookup. Its result can
        /// differ from PaneFromPosition's for the same point.
        /// </summary>
        public virtual SSSplitter.Pane PaneFromPositionEx(float xPos, float yPos) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("PaneFromPositionEx", ActiveXInvokeKind.MethodInvoke);
            }
            SSSplitter.Pane _retVal = ocx.PaneFromPositionEx(xPos, yPos);

            return _retVal;
        }
        /// <summary>
        /// The path goes unchanged to the native control; errors from reading the file come back as
        /// COM exceptions.
        /// </summary>
        public virtual void LoadLayout(string layoutFile) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("LoadLayout", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.LoadLayout(layoutFile);
        }
        /// <summary>
        /// The layout is written by the native control to the given path. LoadLayout reads that
        /// same file back.
        /// </summary>
        public virtual void SaveLayout(string layoutFile) {

            if (ocx == null) {
                throw new InvalidActiveXStateException("SaveLayout", ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SaveLayout(layoutFile);
        }
        #endregion
        
        #region "Interface to ActiveX Control"
        /// <summary>
        /// AxHost calls this once the control exists, after AttachInterfaces has set ocx for the
        /// connection point.
        /// </summary>
        protected override void CreateSink() {
            try {
                // The multicaster is created before the cookie so the connection point has a live
                // sink to call from the first notification on.
                eventMulticaster = new AxSSSplitterEventMulticaster(this);
                // Subscribes the multicaster to the control's DSSSplitterEvents connection point.
                // If this throws, the exception is dropped and no native notification reaches the
                // .NET events, while properties and methods still work.
                cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(SSSplitter.DSSSplitterEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void DetachSink() {
            try {
                // Disconnecting ends native callbacks into the multicaster. Any exception,
                // including one from a cookie that was never created, is dropped here.
                cookie.Disconnect();
            } catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called by AxHost once the native control has been created, before any member here can
        /// reach ocx.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // ocx is only assigned here. If the cast or GetOcx throws, the exception is
                // dropped and ocx stays null, so every wrapped member below then throws
                // InvalidActiveXStateException.
                this.ocx = (SSSplitter.ISSSplitter)this.GetOcx();
            }
            catch (System.Exception ) {
            }
        }
        #endregion

        #region "Event source support code"
        /// <summary>
        /// Invoked only by the multicaster. The Raise methods are internal so that only the sink,
        /// and not outside callers, can fire these events.
        /// </summary>
        internal void RaiseOnSplitterStartDrag(object sender, DSSSplitterEvents_SplitterStartDragEvent e) {
            // With no subscribers the field is null and the notification is dropped. For
            // SplitterStartDrag this means the drag is not cancelled.
            if (OnSplitterStartDragEvent != null) {
                OnSplitterStartDragEvent(sender, e);
            }
        }
        internal void RaiseOnSplitterEndDrag(object sender, System.EventArgs e) {
            if (OnSplitterEndDragEvent != null) {
                OnSplitterEndDragEvent(sender, e);
            }
        }
        internal void RaiseOnMouseDownEvent(object sender, DSSSplitterEvents_MouseDownEvent e) {
            if (OnMouseDownEventEvent != null) {
                OnMouseDownEventEvent(sender, e);
            }
        }
        internal void RaiseOnMouseMoveEvent(object sender, DSSSplitterEvents_MouseMoveEvent e) {
            if (OnMouseMoveEventEvent != null) {
                OnMouseMoveEventEvent(sender, e);
            }
        }
        internal void RaiseOnMouseUpEvent(object sender, DSSSplitterEvents_MouseUpEvent e) {
            if (OnMouseUpEventEvent != null) {
                OnMouseUpEventEvent(sender, e);
            }
        }
        internal void RaiseOnClickEvent(object sender, System.EventArgs e) {
            if (OnClickEventEvent != null) {
                OnClickEventEvent(sender, e);
            }
        }
        internal void RaiseOnDblClick(object sender, System.EventArgs e) {
            if (OnDblClickEvent != null) {
                OnDblClickEvent(sender, e);
            }
        }
        internal void RaiseOnResizeEvent(object sender, DSSSplitterEvents_ResizeEvent e) {
            if (OnResizeEventEvent != null) {
                OnResizeEventEvent(sender, e);
            }
        }
        #endregion
    }
    
	#region "Event source class interface"
	/// <summary>
	/// Delegate declaration.
	/// </summary>
	public delegate void DSSSplitterEvents_SplitterStartDragEventHandler(object sender, DSSSplitterEvents_SplitterStartDragEvent e);

	/// <summary>
	/// Retrieves parameters for SplitterStartDrag event.
	/// </summary>
	public class DSSSplitterEvents_SplitterStartDragEvent {
		/// <summary>
		/// The splitterBarType parameter indicates whether the splitter bar to be dragged is the left, right, top, or bottom Bar
		/// </summary>
		public System.Int32 splitterBarType;

		/// <summary>
		/// The borderPanes parameter identifies which of the four borders to be moved.
		/// </summary>
		public SSSplitter.Panes borderPanes;

		/// <summary>
		/// Set to True to abort the drag operation.
		/// </summary>
		public bool cancel;

		/// <summary>
		/// The parameterized constructor
		/// </summary>
		public DSSSplitterEvents_SplitterStartDragEvent(System.Int32 splitterBarType, SSSplitter.Panes borderPanes) {
			// cancel is not set here, so it starts false and a handler has to opt in to aborting
			// the drag.
			this.splitterBarType = splitterBarType;
			this.borderPanes = borderPanes;
		}
	}
	/// <summary>
	/// Delegate declaration.
	/// </summary>
	public delegate void DSSSplitterEvents_MouseDownEventHandler(object sender, DSSSplitterEvents_MouseDownEvent e);

	/// <summary>
	/// Retrieves parameters for MouseDownEvent event.
	/// </summary>
	public class DSSSplitterEvents_MouseDownEvent {
		/// <summary>
		/// Returns a value, between 1 and 7, indicating which button is pressed. This argument is a bit field with the least significant bit corresponding to the left button, the next bit to the right button, and the third bit to the middle button. Typically, only one of these bits is set.
		/// </summary>
		public System.Int16 button;

		/// <summary>
		/// Returns an integer where bits 0, 1, 2 of which represent the Shift, Ctrl, and Alt keys. These bits correspond to values of 1, 2 and 4 respectively. Returns a 1 in any bit position where the corresponding key is currently pressed.
		/// </summary>
		public System.Int16 shift;

		/// <summary>
		/// Returns the X position where the mouse press occurred. All X positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 x;

		/// <summary>
		/// Returns the Y position where the mouse press occurred. All Y positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 y;

		/// <summary>
		/// The parameterized constructor
		/// </summary>
		public DSSSplitterEvents_MouseDownEvent(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) {
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	/// <summary>
	/// Delegate declaration.
	/// </summary>
	public delegate void DSSSplitterEvents_MouseMoveEventHandler(object sender, DSSSplitterEvents_MouseMoveEvent e);

	/// <summary>
	/// Retrieves parameters for MouseMoveEvent event.
	/// </summary>
	public class DSSSplitterEvents_MouseMoveEvent {
		/// <summary>
		/// Returns a value, between 1 and 7, indicating which button is pressed. This argument is a bit field with the least significant bit corresponding to the left button, the next bit to the right button, and the third bit to the middle button. Typically, only one of these bits is set.
		/// </summary>
		public System.Int16 button;

		/// <summary>
		/// Returns an integer where bits 0, 1, 2  of which represent the Shift, Ctrl, and Alt keys. These bits correspond to values of 1, 2 and 4 respectively. Returns a 1 in any bit position where the corresponding key is currently pressed.
		/// </summary>
		public System.Int16 shift;

		/// <summary>
		/// Returns the X position of the mouse. All X positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 x;

		/// <summary>
		/// Returns the Y position of the mouse. All Y positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 y;

		/// <summary>
		/// The parameterized constructor
		/// </summary>
		public DSSSplitterEvents_MouseMoveEvent(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) {
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	/// <summary>
	/// Delegate declaration.
	/// </summary>
	public delegate void DSSSplitterEvents_MouseUpEventHandler(object sender, DSSSplitterEvents_MouseUpEvent e);

	/// <summary>
	/// Retrieves parameters for MouseUpEvent event.
	/// </summary>
	public class DSSSplitterEvents_MouseUpEvent {
		/// <summary>
		/// Returns a value, between 1 and 7, indicating which button is released. This argument is a bit field with the least significant bit corresponding to the left button, the next bit to the right button, and the third bit to the middle button. Typically, only one of these bits is set.
		/// </summary>
		public System.Int16 button;

		/// <summary>
		/// Returns an integer where bits 0, 1, 2  of which represent the Shift, Ctrl, and Alt keys. These bits correspond to values of 1, 2 and 4 respectively. Returns a 1 in any bit position where the corresponding key is currently pressed.
		/// </summary>
		public System.Int16 shift;

		/// <summary>
		/// Returns the X position where the mouse release occurred. All X positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 x;

		/// <summary>
		/// Returns the Y position where the mouse release occurred. All Y positions are expressed in terms of the metrics for the container of the Pane.
		/// </summary>
		public System.Int32 y;

		/// <summary>
		/// The parameterized constructor
		/// </summary>
		public DSSSplitterEvents_MouseUpEvent(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) {
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	/// <summary>
	/// Delegate declaration.
	/// </summary>
	public delegate void DSSSplitterEvents_ResizeEventHandler(object sender, DSSSplitterEvents_ResizeEvent e);

	/// <summary>
	/// Retrieves parameters for ResizeEvent event.
	/// </summary>
	public class DSSSplitterEvents_ResizeEvent {
		/// <summary>
		/// The borderPanes parameter identifies which of the four borders to be moved.
		/// </summary>
		public SSSplitter.Panes borderPanes;

		/// <summary>
		/// The parameterized constructor
		/// </summary>
		public DSSSplitterEvents_ResizeEvent(SSSplitter.Panes borderPanes) {
			this.borderPanes = borderPanes;
		}
	}


	/// <summary>
	/// Handles event generation and firing.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public class AxSSSplitterEventMulticaster: SSSplitter.DSSSplitterEvents {
	
		AxSSSplitter parent;
		
		/// <summary>
		/// Keeps a reference to the wrapper so that each COM callback is raised on that wrapper's
		/// .NET events.
		/// </summary>
		public AxSSSplitterEventMulticaster(AxSSSplitter parent) {
			this.parent = parent;
		}

		/// <summary>
		/// The StartDrag event is triggered on the Splitter control when a SplitterBar is about to be dragged by the User. If enough space is not there to be available for the Panes adjacent to the SplitterBar
        /// the operation can be aborted.
		/// </summary>
		public virtual void SplitterStartDrag(System.Int32 splitterBarType, SSSplitter.Panes borderPanes, out bool cancel) 
        {
			DSSSplitterEvents_SplitterStartDragEvent e = new DSSSplitterEvents_SplitterStartDragEvent(splitterBarType, borderPanes);
			// The sender is always the AxSSSplitter wrapper and never the COM sink, so handlers
			// can cast sender to the control they subscribed on.
			parent.RaiseOnSplitterStartDrag(parent, e);
			// The handler's choice flows back to the native control through the out parameter;
			// cancel starts false, so the drag goes ahead unless some subscriber sets e.cancel to
			// true.
			cancel = e.cancel;
		}

		/// <summary>
		/// Called after the SplitterStartDrag event
		/// </summary>
		public virtual void SplitterEndDrag() 
        {
			// The native event has no arguments, so an empty EventArgs is passed to keep the
			// standard EventHandler signature.
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnSplitterEndDrag(parent, e);
		}

		/// <summary>
		/// Occurs when the user presses a mouse button while an object has the focus over a pane
		/// </summary>
		public virtual void MouseDown(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) 
        {
			DSSSplitterEvents_MouseDownEvent e = new DSSSplitterEvents_MouseDownEvent(button, shift, x, y);
			parent.RaiseOnMouseDownEvent(parent, e);
		}

		/// <summary>
		/// Occurs when the user moves the mouse over a pane
		/// </summary>
		public virtual void MouseMove(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) 
        {
			DSSSplitterEvents_MouseMoveEvent e = new DSSSplitterEvents_MouseMoveEvent(button, shift, x, y);
			parent.RaiseOnMouseMoveEvent(parent, e);
		}

		/// <summary>
		/// Occurs when the user releases a mouse button while an object has the focus over a pane
		/// </summary>
		public virtual void MouseUp(System.Int16 button, System.Int16 shift, System.Int32 x, System.Int32 y) 
        {
			DSSSplitterEvents_MouseUpEvent e = new DSSSplitterEvents_MouseUpEvent(button, shift, x, y);
			parent.RaiseOnMouseUpEvent(parent, e);
		}

		/// <summary>
		/// Mouse click over a pane
		/// </summary>
		public virtual void Click() 
        {
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnClickEvent(parent, e);
		}

		/// <summary>
		/// Occurs when the user presses and releases a mouse button and then presses and releases it again over a pane
		/// </summary>
		public virtual void DblClick() 
        {
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnDblClick(parent, e);
		}

		/// <summary>
		/// Raised when splitter is resized
		/// </summary>
		public virtual void Resize(SSSplitter.Panes borderPanes) 
        {
			DSSSplitterEvents_ResizeEvent e = new DSSSplitterEvents_ResizeEvent(borderPanes);
			parent.RaiseOnResizeEvent(parent, e);
		}
	}
	#endregion
}
