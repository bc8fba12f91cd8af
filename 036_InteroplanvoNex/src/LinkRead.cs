/*
 * Declares the class interface LinkRead, which joins the control's dispatch interface _DLinkRead
 * with its event interface so that one reference exposes both, while the CoClass attribute makes
 * "new LinkRead()" build LinkReadClass. The event interface declares thirty-five events, each
 * typed by its own delegate named after the interface and the event. It is marked hidden and not
 * visible to COM.
 */
namespace Interop.lanvoNex
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Class interface of the control: _DLinkRead plus its events, so that "new LinkRead()"
    /// creates LinkReadClass.
    /// </summary>
    [ComImport()]
    [Guid("29C44EBC-28D6-4C95-8DEF-A666763F5B70")]
    [CoClass(typeof(LinkReadClass))]
    public interface LinkRead : _DLinkRead, _DLinkReadEvents_Event
    {
    }

    /// <summary>
    /// The .NET event side of _DLinkReadEvents, one event per DispId. This assembly has no event
    /// provider, so the runtime cannot wire these to the control.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _DLinkReadEvents_Event
    {
        /// <summary>
        /// Mouse events come in Do and After pairs: one pair each for down, up and double-click,
        /// then one for each of the five drag stages from start to leave.
        /// </summary>
        event _DLinkReadEvents_MouseDownDoEventHandler MouseDownDo;
        event _DLinkReadEvents_MouseDownAfterEventHandler MouseDownAfter;
        event _DLinkReadEvents_MouseUpDoEventHandler MouseUpDo;
        event _DLinkReadEvents_MouseUpAfterEventHandler MouseUpAfter;
        event _DLinkReadEvents_MouseDoubleClickDoEventHandler MouseDoubleClickDo;
        event _DLinkReadEvents_MouseDoubleClickAfterEventHandler MouseDoubleClickAfter;
        event _DLinkReadEvents_MouseDragStartDoEventHandler MouseDragStartDo;
        event _DLinkReadEvents_MouseDragStartAfterEventHandler MouseDragStartAfter;
        event _DLinkReadEvents_MouseDragOverDoEventHandler MouseDragOverDo;
        event _DLinkReadEvents_MouseDragOverAfterEventHandler MouseDragOverAfter;
        event _DLinkReadEvents_MouseDragFinishDoEventHandler MouseDragFinishDo;
        event _DLinkReadEvents_MouseDragFinishAfterEventHandler MouseDragFinishAfter;
        event _DLinkReadEvents_MouseDragEnterDoEventHandler MouseDragEnterDo;
        event _DLinkReadEvents_MouseDragEnterAfterEventHandler MouseDragEnterAfter;
        event _DLinkReadEvents_MouseDragLeaveDoEventHandler MouseDragLeaveDo;
        event _DLinkReadEvents_MouseDragLeaveAfterEventHandler MouseDragLeaveAfter;
        /// <summary>
        /// Adding an end or a link has a Do and an After event in the same way.
        /// </summary>
        event _DLinkReadEvents_AddEndDoEventHandler AddEndDo;
        event _DLinkReadEvents_AddEndAfterEventHandler AddEndAfter;
        event _DLinkReadEvents_AddLinkDoEventHandler AddLinkDo;
        event _DLinkReadEvents_AddLinkAfterEventHandler AddLinkAfter;
        /// <summary>
        /// The attribute pair is split, with AttributeChangeDo declared after the icon type pair
        /// that follows, so each must be subscribed to by its own name.
        /// </summary>
        event _DLinkReadEvents_AttributeChangeAfterEventHandler AttributeChangeAfter;
        event _DLinkReadEvents_IconTypeChangeDoEventHandler IconTypeChangeDo;
        event _DLinkReadEvents_IconTypeChangeAfterEventHandler IconTypeChangeAfter;
        event _DLinkReadEvents_AttributeChangeDoEventHandler AttributeChangeDo;
        /// <summary>
        /// From here through CommandStateChangeAfter the events have only an After form and no Do
        /// counterpart.
        /// </summary>
        event _DLinkReadEvents_CurrentModeChangeAfterEventHandler CurrentModeChangeAfter;
        event _DLinkReadEvents_PaletteChangeAfterEventHandler PaletteChangeAfter;
        event _DLinkReadEvents_PaletteSelectionChangeAfterEventHandler PaletteSelectionChangeAfter;
        event _DLinkReadEvents_SelectionChangeAfterEventHandler SelectionChangeAfter;
        event _DLinkReadEvents_ModifiedSinceSaveAfterEventHandler ModifiedSinceSaveAfter;
        event _DLinkReadEvents_CommandStateChangeAfterEventHandler CommandStateChangeAfter;
        /// <summary>
        /// Editing a chart item's text has Do and After events for edit and for confirm, while
        /// cancel has only ChartItemTextCancelAfter.
        /// </summary>
        event _DLinkReadEvents_ChartItemTextEditDoEventHandler ChartItemTextEditDo;
        event _DLinkReadEvents_ChartItemTextEditAfterEventHandler ChartItemTextEditAfter;
        event _DLinkReadEvents_ChartItemTextConfirmDoEventHandler ChartItemTextConfirmDo;
        event _DLinkReadEvents_ChartItemTextConfirmAfterEventHandler ChartItemTextConfirmAfter;
        event _DLinkReadEvents_ChartItemTextCancelAfterEventHandler ChartItemTextCancelAfter;
    }
}
