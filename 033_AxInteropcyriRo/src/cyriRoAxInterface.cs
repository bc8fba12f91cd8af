namespace AxInterop.cyriRo
{
    using System;
    using System.Runtime.InteropServices;


    /// <summary>
    ///Event arguments for the event: 'ShowMenuDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_ShowMenuDoEvent
    {
    
        /// <summary>
        /// Arguments for ShowMenuDo. Unlike the other Do argument classes, this one has no
        /// enableDefault field, so it offers a handler no switch for the control's default
        /// handling.
        /// </summary>
        public Interop.cyriRo.LNMenuPositions menuPositions;
        public Interop.cyriRo.Ii2MenuItemCollection menu;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>ShowMenuDo</c></summary>
        public _DLinkDataEvents_ShowMenuDoEvent(Interop.cyriRo.LNMenuPositions menuPositions, Interop.cyriRo.Ii2MenuItemCollection menu) {
            this.menuPositions = menuPositions;
            this.menu = menu;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseMoveDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseMoveDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseMoveDo. All fields are public and writable, but only enableDefault is
        /// read back by the multicaster after the handlers return; edits to the others go nowhere.
        /// button and shift keep the control's raw short values, and they are not mapped to the
        /// Windows Forms MouseButtons or Keys types.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        /// <summary>
        /// chartitem and view are passed through as plain object. Nothing in this file checks their
        /// runtime type or whether they are null, so handlers must do any such checks themselves.
        /// </summary>
        public object chartitem;
        public object view;
        /// <summary>
        /// This starts as the value the control passed in. Whatever value it holds when the
        /// handlers return is handed back to the control as its enableDefault argument.
        /// </summary>
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseMoveDo</c></summary>
        public _DLinkDataEvents_MouseMoveDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseMoveAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseMoveAfterEvent
    {
    
        /// <summary>
        /// Arguments for MouseMoveAfter. These are the same six values as MouseMoveDo without
        /// enableDefault. The multicaster reads nothing back from an After object, so changing its
        /// fields has no effect on the control.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseMoveAfter</c></summary>
        public _DLinkDataEvents_MouseMoveAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDownDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDownDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDownDo. These have the same fields as MouseMoveDo, and again only
        /// enableDefault is read back.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDownDo</c></summary>
        public _DLinkDataEvents_MouseDownDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDownAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDownAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDownAfter</c></summary>
        public _DLinkDataEvents_MouseDownAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseUpDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseUpDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseUpDo. The fields and the read-back rule are the same as for
        /// MouseDownDo.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseUpDo</c></summary>
        public _DLinkDataEvents_MouseUpDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseUpAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseUpAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseUpAfter</c></summary>
        public _DLinkDataEvents_MouseUpAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDoubleClickDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDoubleClickDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDoubleClickDo. The fields and the read-back rule are the same as for
        /// the other mouse Do classes.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDoubleClickDo</c></summary>
        public _DLinkDataEvents_MouseDoubleClickDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDoubleClickAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDoubleClickAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDoubleClickAfter</c></summary>
        public _DLinkDataEvents_MouseDoubleClickAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragStartDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragStartDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragStartDo. Unlike drag enter and leave, this carries chartitem.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragStartDo</c></summary>
        public _DLinkDataEvents_MouseDragStartDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragStartAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragStartAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragStartAfter</c></summary>
        public _DLinkDataEvents_MouseDragStartAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragOverDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragOverDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragOverDo. The fields and the read-back rule are the same as for the
        /// other drag Do classes that carry chartitem.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragOverDo</c></summary>
        public _DLinkDataEvents_MouseDragOverDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragOverAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragOverAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragOverAfter</c></summary>
        public _DLinkDataEvents_MouseDragOverAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragFinishDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragFinishDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragFinishDo. This has the same shape as MouseDragStartDo.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragFinishDo</c></summary>
        public _DLinkDataEvents_MouseDragFinishDoEvent(short button, short shift, int chartX, int chartY, object chartitem, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragFinishAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragFinishAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object chartitem;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragFinishAfter</c></summary>
        public _DLinkDataEvents_MouseDragFinishAfterEvent(short button, short shift, int chartX, int chartY, object chartitem, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.chartitem = chartitem;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragEnterDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragEnterDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragEnterDo. Unlike the start, over and finish drag events, enter and
        /// leave carry no chartitem. Handlers get only the buttons, modifier state, coordinates and
        /// view.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragEnterDo</c></summary>
        public _DLinkDataEvents_MouseDragEnterDoEvent(short button, short shift, int chartX, int chartY, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragEnterAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragEnterAfterEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragEnterAfter. These have no chartitem and no enableDefault.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragEnterAfter</c></summary>
        public _DLinkDataEvents_MouseDragEnterAfterEvent(short button, short shift, int chartX, int chartY, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragLeaveDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragLeaveDoEvent
    {
    
        /// <summary>
        /// Arguments for MouseDragLeaveDo. This has the same shape as MouseDragEnterDo, with no
        /// chartitem.
        /// </summary>
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object view;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragLeaveDo</c></summary>
        public _DLinkDataEvents_MouseDragLeaveDoEvent(short button, short shift, int chartX, int chartY, object view, bool enableDefault) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.view = view;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'MouseDragLeaveAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_MouseDragLeaveAfterEvent
    {
    
        public short button;
        public short shift;
        public int chartX;
        public int chartY;
        public object view;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>MouseDragLeaveAfter</c></summary>
        public _DLinkDataEvents_MouseDragLeaveAfterEvent(short button, short shift, int chartX, int chartY, object view) {
            this.button = button;
            this.shift = shift;
            this.chartX = chartX;
            this.chartY = chartY;
            this.view = view;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AddEndDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AddEndDoEvent
    {
    
        /// <summary>
        /// Arguments for AddEndDo. These carry a style and a chart position, while AddEndAfter
        /// carries the end object itself. Code that needs the created end has to use the After
        /// event.
        /// </summary>
        public object chartItemStyle;
        public int chartX;
        public int chartY;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AddEndDo</c></summary>
        public _DLinkDataEvents_AddEndDoEvent(object chartItemStyle, int chartX, int chartY, bool enableDefault) {
            this.chartItemStyle = chartItemStyle;
            this.chartX = chartX;
            this.chartY = chartY;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AddEndAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AddEndAfterEvent
    {
    
        /// <summary>
        /// The end object is passed through untyped as object.
        /// </summary>
        public object end;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AddEndAfter</c></summary>
        public _DLinkDataEvents_AddEndAfterEvent(object end) {
            this.end = end;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AddLinkDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AddLinkDoEvent
    {
    
        /// <summary>
        /// Arguments for AddLinkDo. endFrom and endTo keep the order in which the control passed
        /// them. Swapping them in the constructor call would swap what handlers see as the from and
        /// to ends.
        /// </summary>
        public object linkStyle;
        public object endFrom;
        public object endTo;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AddLinkDo</c></summary>
        public _DLinkDataEvents_AddLinkDoEvent(object linkStyle, object endFrom, object endTo, bool enableDefault) {
            this.linkStyle = linkStyle;
            this.endFrom = endFrom;
            this.endTo = endTo;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AddLinkAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AddLinkAfterEvent
    {
    
        /// <summary>
        /// The link object is passed through untyped as object.
        /// </summary>
        public object link;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AddLinkAfter</c></summary>
        public _DLinkDataEvents_AddLinkAfterEvent(object link) {
            this.link = link;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AttributeChangeAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AttributeChangeAfterEvent
    {
    
        /// <summary>
        /// Arguments for AttributeChangeAfter. These contain only the item and the attribute class,
        /// and the value passed to AttributeChangeDo is not repeated here.
        /// </summary>
        public object chartitem;
        public object attributeClass;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AttributeChangeAfter</c></summary>
        public _DLinkDataEvents_AttributeChangeAfterEvent(object chartitem, object attributeClass) {
            this.chartitem = chartitem;
            this.attributeClass = attributeClass;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'IconTypeChangeDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_IconTypeChangeDoEvent
    {
    
        /// <summary>
        /// Arguments for IconTypeChangeDo. newType is available only here, because
        /// IconTypeChangeAfter carries the icon alone.
        /// </summary>
        public object icon;
        public object newType;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>IconTypeChangeDo</c></summary>
        public _DLinkDataEvents_IconTypeChangeDoEvent(object icon, object newType, bool enableDefault) {
            this.icon = icon;
            this.newType = newType;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'IconTypeChangeAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_IconTypeChangeAfterEvent
    {
    
        /// <summary>
        /// Arguments for IconTypeChangeAfter. Only the icon is passed, so a handler that needs the
        /// previous type has to record it during IconTypeChangeDo.
        /// </summary>
        public object icon;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>IconTypeChangeAfter</c></summary>
        public _DLinkDataEvents_IconTypeChangeAfterEvent(object icon) {
            this.icon = icon;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'AttributeChangeDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_AttributeChangeDoEvent
    {
    
        /// <summary>
        /// Arguments for AttributeChangeDo. This is the only argument class that carries the
        /// attribute value. Changing attributeValue here is not read back, and only enableDefault
        /// is.
        /// </summary>
        public object chartitem;
        public object attributeClass;
        public object attributeValue;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>AttributeChangeDo</c></summary>
        public _DLinkDataEvents_AttributeChangeDoEvent(object chartitem, object attributeClass, object attributeValue, bool enableDefault) {
            this.chartitem = chartitem;
            this.attributeClass = attributeClass;
            this.attributeValue = attributeValue;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'ModifiedSinceSaveAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_ModifiedSinceSaveAfterEvent
    {
    
        /// <summary>
        /// Arguments for ModifiedSinceSaveAfter. The chart is passed as a plain object, and its
        /// type is not checked here.
        /// </summary>
        public object chart;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>ModifiedSinceSaveAfter</c></summary>
        public _DLinkDataEvents_ModifiedSinceSaveAfterEvent(object chart) {
            this.chart = chart;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'CommandStateChangeAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_CommandStateChangeAfterEvent
    {
    
        /// <summary>
        /// Both masks arrive as plain int and keep the control's bit layout. A handler can find the
        /// bits that changed by XOR: with newCommandMask 6 and oldCommandMask 3, 6 ^ 3 = 5, so bits
        /// 0 and 2 differ.
        /// </summary>
        public int newCommandMask;
        public int oldCommandMask;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>CommandStateChangeAfter</c></summary>
        public _DLinkDataEvents_CommandStateChangeAfterEvent(int newCommandMask, int oldCommandMask) {
            this.newCommandMask = newCommandMask;
            this.oldCommandMask = oldCommandMask;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'ChartItemTextEditDo'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_ChartItemTextEditDoEvent
    {
    
        /// <summary>
        /// Arguments for ChartItemTextEditDo. These hold only the item and the flag, with no text
        /// field.
        /// </summary>
        public object chartitem;
        public bool enableDefault;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>ChartItemTextEditDo</c></summary>
        public _DLinkDataEvents_ChartItemTextEditDoEvent(object chartitem, bool enableDefault) {
            this.chartitem = chartitem;
            this.enableDefault = enableDefault;
        }
    }

    /// <summary>
    ///Event arguments for the event: 'ChartItemTextEditAfter'
    ///</summary>
    [System.CLSCompliant(false)]
    public  class _DLinkDataEvents_ChartItemTextEditAfterEvent
    {
    
        /// <summary>
        /// Arguments for ChartItemTextEditAfter. Only the item is passed.
        /// </summary>
        public object chartitem;
    
        ///<summary>Event arguments for the event <c>_DLinkDataEvents</c>.<c>ChartItemTextEditAfter</c></summary>
        public _DLinkDataEvents_ChartItemTextEditAfterEvent(object chartitem) {
            this.chartitem = chartitem;
        }
    }
    /// <summary>
    ///Multicaster for IDLinkDataEvents interface.  
    ///</summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class Axi2LinkDataEventMulticaster:Interop.cyriRo._DLinkDataEvents
    {
    
        /// <summary>
        /// The multicaster holds no other state, and every callback dereferences this field. It
        /// must therefore be set to a non-null control, or each incoming event throws
        /// NullReferenceException at the raise call. Because ClassInterfaceType.None is applied,
        /// COM clients reach this object only through the _DLinkDataEvents interface it implements.
        /// </summary>
        private Axi2LinkData parent;
    
        /// <summary>
        /// The same parent object is also passed as the sender of every raise call. Handlers see
        /// the control as the sender, never this multicaster.
        /// </summary>
        public Axi2LinkDataEventMulticaster(Axi2LinkData parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Every Do callback follows the same order. The control passes its current enableDefault
        /// by reference, the value is copied into a new event object, the handlers run, and then
        /// the possibly changed value is copied back. Reordering these steps, for example by
        /// reading e.enableDefault before the raise call, would discard the handlers' choice.
        /// </summary>
        public virtual void ChartItemTextConfirmDo(object chartitem, string newText, ref bool enableDefault)
        {
            // A new event object is built on every call and is not reused. A handler that keeps a
            // reference to it and changes the flag later has no effect, because only the value
            // present when the raise call returns is written back.
            _DLinkDataEvents_ChartItemTextConfirmDoEvent e = new _DLinkDataEvents_ChartItemTextConfirmDoEvent(chartitem, newText, enableDefault);
            this.parent.RaiseOnChartItemTextConfirmDo(this.parent, e);
             // Without this copy-back, a handler that sets e.enableDefault would have no effect,
             // because e holds its own copy of the bool and not the caller's variable. If a
             // handler throws, the exception leaves the method before this line runs, so the ref
             // argument is never assigned from e.
             enableDefault  = e.enableDefault;
        }


        /// <summary>
        /// After callbacks take no ref flag. The event object is built, raised and then dropped,
        /// with nothing read back from it.
        /// </summary>
        public virtual void ChartItemTextConfirmAfter(object chartitem)
        {
            _DLinkDataEvents_ChartItemTextConfirmAfterEvent e = new _DLinkDataEvents_ChartItemTextConfirmAfterEvent(chartitem);
            this.parent.RaiseOnChartItemTextConfirmAfter(this.parent, e);
        }


        public virtual void ChartItemTextCancelAfter(object chartitem)
        {
            _DLinkDataEvents_ChartItemTextCancelAfterEvent e = new _DLinkDataEvents_ChartItemTextCancelAfterEvent(chartitem);
            this.parent.RaiseOnChartItemTextCancelAfter(this.parent, e);
        }


        /// <summary>
        /// ShowMenuDo is a Do callback with no enableDefault flag. A handler cannot switch off
        /// default handling through its event object, and nothing is written back to the control
        /// after the raise call. e.menu holds the same reference that was received here.
        /// </summary>
        [System.CLSCompliant(false)]
        public virtual void ShowMenuDo(Interop.cyriRo.LNMenuPositions menuPositions, Interop.cyriRo.Ii2MenuItemCollection menu)
        {
            _DLinkDataEvents_ShowMenuDoEvent e = new _DLinkDataEvents_ShowMenuDoEvent(menuPositions, menu);
            this.parent.RaiseOnShowMenuDo(this.parent, e);
        }


        /// <summary>
        /// This is virtual, so a subclass can override it to inspect or change the call before the
        /// raise. An override that skips the copy-back would stop handler choices from reaching the
        /// control.
        /// </summary>
        public virtual void MouseMoveDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseMoveDoEvent e = new _DLinkDataEvents_MouseMoveDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseMoveDo(this.parent, e);
             // The flag is returned to the control here. It is the only value that flows back.
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseMoveAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseMoveAfterEvent e = new _DLinkDataEvents_MouseMoveAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseMoveAfter(this.parent, e);
        }


        public virtual void MouseDownDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDownDoEvent e = new _DLinkDataEvents_MouseDownDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseDownDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDownAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseDownAfterEvent e = new _DLinkDataEvents_MouseDownAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseDownAfter(this.parent, e);
        }


        public virtual void MouseUpDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseUpDoEvent e = new _DLinkDataEvents_MouseUpDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseUpDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseUpAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseUpAfterEvent e = new _DLinkDataEvents_MouseUpAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseUpAfter(this.parent, e);
        }


        public virtual void MouseDoubleClickDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDoubleClickDoEvent e = new _DLinkDataEvents_MouseDoubleClickDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseDoubleClickDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDoubleClickAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseDoubleClickAfterEvent e = new _DLinkDataEvents_MouseDoubleClickAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseDoubleClickAfter(this.parent, e);
        }


        public virtual void MouseDragStartDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDragStartDoEvent e = new _DLinkDataEvents_MouseDragStartDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseDragStartDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDragStartAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseDragStartAfterEvent e = new _DLinkDataEvents_MouseDragStartAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseDragStartAfter(this.parent, e);
        }


        public virtual void MouseDragOverDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDragOverDoEvent e = new _DLinkDataEvents_MouseDragOverDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseDragOverDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDragOverAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseDragOverAfterEvent e = new _DLinkDataEvents_MouseDragOverAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseDragOverAfter(this.parent, e);
        }


        public virtual void MouseDragFinishDo(short button, short shift, int chartX, int chartY, object chartitem, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDragFinishDoEvent e = new _DLinkDataEvents_MouseDragFinishDoEvent(button, shift, chartX, chartY, chartitem, view, enableDefault);
            this.parent.RaiseOnMouseDragFinishDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDragFinishAfter(short button, short shift, int chartX, int chartY, object chartitem, object view)
        {
            _DLinkDataEvents_MouseDragFinishAfterEvent e = new _DLinkDataEvents_MouseDragFinishAfterEvent(button, shift, chartX, chartY, chartitem, view);
            this.parent.RaiseOnMouseDragFinishAfter(this.parent, e);
        }


        /// <summary>
        /// Drag enter and leave have no chartitem parameter, so their event objects are built from
        /// one value fewer than the other drag callbacks. The enableDefault copy-back is unchanged.
        /// </summary>
        public virtual void MouseDragEnterDo(short button, short shift, int chartX, int chartY, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDragEnterDoEvent e = new _DLinkDataEvents_MouseDragEnterDoEvent(button, shift, chartX, chartY, view, enableDefault);
            this.parent.RaiseOnMouseDragEnterDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDragEnterAfter(short button, short shift, int chartX, int chartY, object view)
        {
            _DLinkDataEvents_MouseDragEnterAfterEvent e = new _DLinkDataEvents_MouseDragEnterAfterEvent(button, shift, chartX, chartY, view);
            this.parent.RaiseOnMouseDragEnterAfter(this.parent, e);
        }


        public virtual void MouseDragLeaveDo(short button, short shift, int chartX, int chartY, object view, ref bool enableDefault)
        {
            _DLinkDataEvents_MouseDragLeaveDoEvent e = new _DLinkDataEvents_MouseDragLeaveDoEvent(button, shift, chartX, chartY, view, enableDefault);
            this.parent.RaiseOnMouseDragLeaveDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void MouseDragLeaveAfter(short button, short shift, int chartX, int chartY, object view)
        {
            _DLinkDataEvents_MouseDragLeaveAfterEvent e = new _DLinkDataEvents_MouseDragLeaveAfterEvent(button, shift, chartX, chartY, view);
            this.parent.RaiseOnMouseDragLeaveAfter(this.parent, e);
        }


        /// <summary>
        /// The argument order here is style, X, Y, then the flag, which matches the constructor.
        /// Changing the order of the two ints would swap the coordinates without any compile error.
        /// </summary>
        public virtual void AddEndDo(object chartItemStyle, int chartX, int chartY, ref bool enableDefault)
        {
            _DLinkDataEvents_AddEndDoEvent e = new _DLinkDataEvents_AddEndDoEvent(chartItemStyle, chartX, chartY, enableDefault);
            this.parent.RaiseOnAddEndDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void AddEndAfter(object end)
        {
            _DLinkDataEvents_AddEndAfterEvent e = new _DLinkDataEvents_AddEndAfterEvent(end);
            this.parent.RaiseOnAddEndAfter(this.parent, e);
        }


        /// <summary>
        /// Like every Do callback, this copies enableDefault in before the raise and back out after
        /// it. Only the flag returns to the control, while linkStyle, endFrom and endTo do not.
        /// </summary>
        public virtual void AddLinkDo(object linkStyle, object endFrom, object endTo, ref bool enableDefault)
        {
            _DLinkDataEvents_AddLinkDoEvent e = new _DLinkDataEvents_AddLinkDoEvent(linkStyle, endFrom, endTo, enableDefault);
            this.parent.RaiseOnAddLinkDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void AddLinkAfter(object link)
        {
            // This builds an After object, so there is no write-back.
            _DLinkDataEvents_AddLinkAfterEvent e = new _DLinkDataEvents_AddLinkAfterEvent(link);
            this.parent.RaiseOnAddLinkAfter(this.parent, e);
        }


        public virtual void AttributeChangeAfter(object chartitem, object attributeClass)
        {
            _DLinkDataEvents_AttributeChangeAfterEvent e = new _DLinkDataEvents_AttributeChangeAfterEvent(chartitem, attributeClass);
            this.parent.RaiseOnAttributeChangeAfter(this.parent, e);
        }


        public virtual void IconTypeChangeDo(object icon, object newType, ref bool enableDefault)
        {
            _DLinkDataEvents_IconTypeChangeDoEvent e = new _DLinkDataEvents_IconTypeChangeDoEvent(icon, newType, enableDefault);
            this.parent.RaiseOnIconTypeChangeDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void IconTypeChangeAfter(object icon)
        {
            _DLinkDataEvents_IconTypeChangeAfterEvent e = new _DLinkDataEvents_IconTypeChangeAfterEvent(icon);
            this.parent.RaiseOnIconTypeChangeAfter(this.parent, e);
        }


        public virtual void AttributeChangeDo(object chartitem, object attributeClass, object attributeValue, ref bool enableDefault)
        {
            _DLinkDataEvents_AttributeChangeDoEvent e = new _DLinkDataEvents_AttributeChangeDoEvent(chartitem, attributeClass, attributeValue, enableDefault);
            this.parent.RaiseOnAttributeChangeDo(this.parent, e);
             // Only enableDefault returns to the control. chartitem, attributeClass and
             // attributeValue are not copied back even if a handler reassigns them on e.
             enableDefault  = e.enableDefault;
        }


        public virtual void CurrentModeChangeAfter()
        {
            // These four After callbacks carry no data, so a plain EventArgs is built. Handlers
            // receive nothing beyond the sender.
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCurrentModeChangeAfter(this.parent, e);
        }


        public virtual void PaletteChangeAfter()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnPaletteChangeAfter(this.parent, e);
        }


        public virtual void PaletteSelectionChangeAfter()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnPaletteSelectionChangeAfter(this.parent, e);
        }


        public virtual void SelectionChangeAfter()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnSelectionChangeAfter(this.parent, e);
        }


        public virtual void ModifiedSinceSaveAfter(object chart)
        {
            _DLinkDataEvents_ModifiedSinceSaveAfterEvent e = new _DLinkDataEvents_ModifiedSinceSaveAfterEvent(chart);
            this.parent.RaiseOnModifiedSinceSaveAfter(this.parent, e);
        }


        /// <summary>
        /// The two masks are passed to the constructor in the same new-then-old order as the
        /// parameters. Swapping them would compile without error and would invert what handlers see
        /// as added and removed bits.
        /// </summary>
        public virtual void CommandStateChangeAfter(int newCommandMask, int oldCommandMask)
        {
            _DLinkDataEvents_CommandStateChangeAfterEvent e = new _DLinkDataEvents_CommandStateChangeAfterEvent(newCommandMask, oldCommandMask);
            this.parent.RaiseOnCommandStateChangeAfter(this.parent, e);
        }


        public virtual void ChartItemTextEditDo(object chartitem, ref bool enableDefault)
        {
            // This follows the same copy-in and copy-back order as the other Do callbacks.
            _DLinkDataEvents_ChartItemTextEditDoEvent e = new _DLinkDataEvents_ChartItemTextEditDoEvent(chartitem, enableDefault);
            this.parent.RaiseOnChartItemTextEditDo(this.parent, e);
             enableDefault  = e.enableDefault;
        }


        public virtual void ChartItemTextEditAfter(object chartitem)
        {
            _DLinkDataEvents_ChartItemTextEditAfterEvent e = new _DLinkDataEvents_ChartItemTextEditAfterEvent(chartitem);
            this.parent.RaiseOnChartItemTextEditAfter(this.parent, e);
        }
    
    }

    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ChartItemTextConfirmDoEventHandler(object sender, _DLinkDataEvents_ChartItemTextConfirmDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ChartItemTextConfirmAfterEventHandler(object sender, _DLinkDataEvents_ChartItemTextConfirmAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ChartItemTextCancelAfterEventHandler(object sender, _DLinkDataEvents_ChartItemTextCancelAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ShowMenuDoEventHandler(object sender, _DLinkDataEvents_ShowMenuDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseMoveDoEventHandler(object sender, _DLinkDataEvents_MouseMoveDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseMoveAfterEventHandler(object sender, _DLinkDataEvents_MouseMoveAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDownDoEventHandler(object sender, _DLinkDataEvents_MouseDownDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDownAfterEventHandler(object sender, _DLinkDataEvents_MouseDownAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseUpDoEventHandler(object sender, _DLinkDataEvents_MouseUpDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseUpAfterEventHandler(object sender, _DLinkDataEvents_MouseUpAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDoubleClickDoEventHandler(object sender, _DLinkDataEvents_MouseDoubleClickDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDoubleClickAfterEventHandler(object sender, _DLinkDataEvents_MouseDoubleClickAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragStartDoEventHandler(object sender, _DLinkDataEvents_MouseDragStartDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragStartAfterEventHandler(object sender, _DLinkDataEvents_MouseDragStartAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragOverDoEventHandler(object sender, _DLinkDataEvents_MouseDragOverDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragFinishDoEventHandler(object sender, _DLinkDataEvents_MouseDragFinishDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragFinishAfterEventHandler(object sender, _DLinkDataEvents_MouseDragFinishAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragEnterDoEventHandler(object sender, _DLinkDataEvents_MouseDragEnterDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragEnterAfterEventHandler(object sender, _DLinkDataEvents_MouseDragEnterAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragLeaveDoEventHandler(object sender, _DLinkDataEvents_MouseDragLeaveDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_MouseDragLeaveAfterEventHandler(object sender, _DLinkDataEvents_MouseDragLeaveAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AddEndDoEventHandler(object sender, _DLinkDataEvents_AddEndDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AddEndAfterEventHandler(object sender, _DLinkDataEvents_AddEndAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AddLinkDoEventHandler(object sender, _DLinkDataEvents_AddLinkDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AddLinkAfterEventHandler(object sender, _DLinkDataEvents_AddLinkAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AttributeChangeAfterEventHandler(object sender, _DLinkDataEvents_AttributeChangeAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_IconTypeChangeDoEventHandler(object sender, _DLinkDataEvents_IconTypeChangeDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_IconTypeChangeAfterEventHandler(object sender, _DLinkDataEvents_IconTypeChangeAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_AttributeChangeDoEventHandler(object sender, _DLinkDataEvents_AttributeChangeDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ModifiedSinceSaveAfterEventHandler(object sender, _DLinkDataEvents_ModifiedSinceSaveAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_CommandStateChangeAfterEventHandler(object sender, _DLinkDataEvents_CommandStateChangeAfterEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ChartItemTextEditDoEventHandler(object sender, _DLinkDataEvents_ChartItemTextEditDoEvent e);
    ///<summary>A delegate type definition for event handling</summary>
    ///<param name="sender">the control that raised the event</param>
    ///<param name="e"> the custom event arguments for this event</param>
    [System.CLSCompliant(false)]  public delegate void _DLinkDataEvents_ChartItemTextEditAfterEventHandler(object sender, _DLinkDataEvents_ChartItemTextEditAfterEvent e);
}
