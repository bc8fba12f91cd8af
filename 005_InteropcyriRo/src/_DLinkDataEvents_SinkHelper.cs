/*
 * Receives the callbacks of the _DLinkDataEvents interface and hands each one to a matching
 * delegate kept in a public field. Every interface method reads its own field and, when a delegate
 * is assigned, invokes it with the same arguments. Ref flags are passed straight through, so a
 * handler's change reaches whoever raised the callback. When no delegate is assigned, the call
 * returns without effect. Most events come as a Do callback, usually with a ref bool a handler can
 * set to veto the action, plus an After callback that only reports it; a few have only one of the
 * pair. Handlers must be stored in the fields before the callbacks they should catch arrive.
 */
#pragma warning disable 1591

namespace Interop.cyriRo
{
    /// <summary>
    /// Marks the type as hidden in the type library and requests no class interface, so COM reaches
    /// the object only through the interfaces it implements, here _DLinkDataEvents.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _DLinkDataEvents_SinkHelper : _DLinkDataEvents
    {
        /// <summary>
        /// There is one delegate field per callback, and each starts null. Assigning a field
        /// attaches a handler, and setting it back to null detaches it. Because these are plain
        /// delegates, combining handlers with += builds a multicast delegate whose members all run,
        /// in order, on each callback. Plain assignment replaces whatever was stored before.
        /// </summary>
        public _DLinkDataEvents_MouseDownDoEventHandler m_MouseDownDoDelegate = null;
        public _DLinkDataEvents_MouseDownAfterEventHandler m_MouseDownAfterDelegate = null;
        public _DLinkDataEvents_MouseUpDoEventHandler m_MouseUpDoDelegate = null;
        public _DLinkDataEvents_MouseUpAfterEventHandler m_MouseUpAfterDelegate = null;
        public _DLinkDataEvents_MouseDoubleClickDoEventHandler m_MouseDoubleClickDoDelegate = null;
        public _DLinkDataEvents_MouseDoubleClickAfterEventHandler m_MouseDoubleClickAfterDelegate = null;
        public _DLinkDataEvents_MouseDragStartDoEventHandler m_MouseDragStartDoDelegate = null;
        public _DLinkDataEvents_MouseDragStartAfterEventHandler m_MouseDragStartAfterDelegate = null;
        public _DLinkDataEvents_MouseDragOverDoEventHandler m_MouseDragOverDoDelegate = null;
        public _DLinkDataEvents_MouseDragOverAfterEventHandler m_MouseDragOverAfterDelegate = null;
        public _DLinkDataEvents_MouseDragFinishDoEventHandler m_MouseDragFinishDoDelegate = null;
        public _DLinkDataEvents_MouseDragFinishAfterEventHandler m_MouseDragFinishAfterDelegate = null;
        public _DLinkDataEvents_MouseDragEnterDoEventHandler m_MouseDragEnterDoDelegate = null;
        public _DLinkDataEvents_MouseDragEnterAfterEventHandler m_MouseDragEnterAfterDelegate = null;
        public _DLinkDataEvents_MouseDragLeaveDoEventHandler m_MouseDragLeaveDoDelegate = null;
        public _DLinkDataEvents_MouseDragLeaveAfterEventHandler m_MouseDragLeaveAfterDelegate = null;
        /// <summary>
        /// The add-end and add-link handlers follow the same Do/After split as the mouse events.
        /// Their Do signatures differ: they carry the items involved and a CancelAdd or
        /// CancelLinking flag rather than cursor data.
        /// </summary>
        public _DLinkDataEvents_AddEndDoEventHandler m_AddEndDoDelegate = null;
        public _DLinkDataEvents_AddEndAfterEventHandler m_AddEndAfterDelegate = null;
        public _DLinkDataEvents_AddLinkDoEventHandler m_AddLinkDoDelegate = null;
        public _DLinkDataEvents_AddLinkAfterEventHandler m_AddLinkAfterDelegate = null;
        /// <summary>
        /// The attribute-change After field is declared ahead of its Do field. Order here has no
        /// effect, since each method refers to its field by name.
        /// </summary>
        public _DLinkDataEvents_AttributeChangeAfterEventHandler m_AttributeChangeAfterDelegate = null;
        public _DLinkDataEvents_IconTypeChangeDoEventHandler m_IconTypeChangeDoDelegate = null;
        public _DLinkDataEvents_IconTypeChangeAfterEventHandler m_IconTypeChangeAfterDelegate = null;
        public _DLinkDataEvents_AttributeChangeDoEventHandler m_AttributeChangeDoDelegate = null;
        public _DLinkDataEvents_CurrentModeChangeAfterEventHandler m_CurrentModeChangeAfterDelegate = null;
        public _DLinkDataEvents_PaletteChangeAfterEventHandler m_PaletteChangeAfterDelegate = null;
        public _DLinkDataEvents_PaletteSelectionChangeAfterEventHandler m_PaletteSelectionChangeAfterDelegate = null;
        public _DLinkDataEvents_SelectionChangeAfterEventHandler m_SelectionChangeAfterDelegate = null;
        public _DLinkDataEvents_ModifiedSinceSaveAfterEventHandler m_ModifiedSinceSaveAfterDelegate = null;
        public _DLinkDataEvents_CommandStateChangeAfterEventHandler m_CommandStateChangeAfterDelegate = null;
        /// <summary>
        /// Text editing on chart items has Do and After handlers for edit and for confirm, but only
        /// an After handler for cancel. A cancelled edit therefore cannot itself be vetoed through
        /// this class.
        /// </summary>
        public _DLinkDataEvents_ChartItemTextEditDoEventHandler m_ChartItemTextEditDoDelegate = null;
        public _DLinkDataEvents_ChartItemTextEditAfterEventHandler m_ChartItemTextEditAfterDelegate = null;
        public _DLinkDataEvents_ChartItemTextConfirmDoEventHandler m_ChartItemTextConfirmDoDelegate = null;
        public _DLinkDataEvents_ChartItemTextConfirmAfterEventHandler m_ChartItemTextConfirmAfterDelegate = null;
        public _DLinkDataEvents_ChartItemTextCancelAfterEventHandler m_ChartItemTextCancelAfterDelegate = null;
        /// <summary>
        /// The show-menu handler has no After counterpart and no cancel flag. It receives the menu
        /// position and the item collection.
        /// </summary>
        public _DLinkDataEvents_ShowMenuDoEventHandler m_ShowMenuDoDelegate = null;
        public _DLinkDataEvents_MouseMoveDoEventHandler m_MouseMoveDoDelegate = null;
        public _DLinkDataEvents_MouseMoveAfterEventHandler m_MouseMoveAfterDelegate = null;

        /// <summary>
        /// Starts at 0. No method of this class reads or writes it.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Being internal, the constructor can only be called from the same assembly. It does no
        /// setup, so a new helper has every delegate field null and the cookie at 0 until outside
        /// code assigns them.
        /// </summary>
        internal _DLinkDataEvents_SinkHelper()
        {
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDownDo implementation
        /// </summary>
        public void MouseDownDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDisplayOfMenus)
        {
            // With no handler attached this is a no-op, so CancelDisplayOfMenus returns holding
            // exactly the value the caller passed in.
            if (null != m_MouseDownDoDelegate)
            {
                // The flag goes by ref. If it enters false and the handler sets it true, the
                // caller sees true on return. With a multicast delegate each handler sees the
                // value left by the one before, so the last handler to write it decides the
                // outcome.
                m_MouseDownDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDisplayOfMenus);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDownAfter implementation
        /// </summary>
        public void MouseDownAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            // After callbacks return nothing to the caller; the handler only observes the six
            // arguments. Nothing here catches exceptions, so anything a handler throws leaves this
            // method.
            if (null != m_MouseDownAfterDelegate)
            {
                m_MouseDownAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseUpDo implementation
        /// </summary>
        public void MouseUpDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDisplayOfMenus)
        {
            if (null != m_MouseUpDoDelegate)
            {
                // Same forwarding as mouse-down: Button, Modifier, cursor position, Origin and
                // Link go through unchanged along with the menu flag.
                m_MouseUpDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDisplayOfMenus);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseUpAfter implementation
        /// </summary>
        public void MouseUpAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseUpAfterDelegate)
            {
                m_MouseUpAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDoubleClickDo implementation
        /// </summary>
        public void MouseDoubleClickDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDisplayOfMenus)
        {
            if (null != m_MouseDoubleClickDoDelegate)
            {
                // A double click is forwarded like a single press. Any handler logic that tells
                // them apart must live in the delegate.
                m_MouseDoubleClickDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDisplayOfMenus);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDoubleClickAfter implementation
        /// </summary>
        public void MouseDoubleClickAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseDoubleClickAfterDelegate)
            {
                m_MouseDoubleClickAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragStartDo implementation
        /// </summary>
        public void MouseDragStartDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDrag)
        {
            if (null != m_MouseDragStartDoDelegate)
            {
                // The ref flag here is CancelDrag. A handler that leaves it untouched keeps the
                // caller's starting value, so not handling the start of a drag leaves that
                // decision to the caller's default.
                m_MouseDragStartDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDrag);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragStartAfter implementation
        /// </summary>
        public void MouseDragStartAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseDragStartAfterDelegate)
            {
                m_MouseDragStartAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragOverDo implementation
        /// </summary>
        public void MouseDragOverDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDrag)
        {
            if (null != m_MouseDragOverDoDelegate)
            {
                // Drag-over uses the same CancelDrag pattern as drag start. It is forwarded on
                // every call, with no filtering or throttling in this class.
                m_MouseDragOverDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDrag);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragOverAfter implementation
        /// </summary>
        public void MouseDragOverAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseDragOverAfterDelegate)
            {
                m_MouseDragOverAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragFinishDo implementation
        /// </summary>
        public void MouseDragFinishDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDrag)
        {
            if (null != m_MouseDragFinishDoDelegate)
            {
                // Finishing a drag can also be vetoed through CancelDrag. The matching After
                // callback reports the same six values without a flag.
                m_MouseDragFinishDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDrag);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragFinishAfter implementation
        /// </summary>
        public void MouseDragFinishAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseDragFinishAfterDelegate)
            {
                m_MouseDragFinishAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragEnterDo implementation
        /// </summary>
        public void MouseDragEnterDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, ref bool CancelDrag)
        {
            if (null != m_MouseDragEnterDoDelegate)
            {
                // Drag enter and leave carry no Link argument. The delegate gets Button, Modifier,
                // the two cursor coordinates and Origin, plus the ref flag: one value fewer than
                // the other mouse callbacks.
                m_MouseDragEnterDoDelegate(Button, Modifier, CursorX, CursorY, Origin, ref CancelDrag);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragEnterAfter implementation
        /// </summary>
        public void MouseDragEnterAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin)
        {
            if (null != m_MouseDragEnterAfterDelegate)
            {
                m_MouseDragEnterAfterDelegate(Button, Modifier, CursorX, CursorY, Origin);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragLeaveDo implementation
        /// </summary>
        public void MouseDragLeaveDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, ref bool CancelDrag)
        {
            if (null != m_MouseDragLeaveDoDelegate)
            {
                // Leaving follows the same five-argument shape as entering, with CancelDrag passed
                // by ref.
                m_MouseDragLeaveDoDelegate(Button, Modifier, CursorX, CursorY, Origin, ref CancelDrag);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseDragLeaveAfter implementation
        /// </summary>
        public void MouseDragLeaveAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin)
        {
            if (null != m_MouseDragLeaveAfterDelegate)
            {
                m_MouseDragLeaveAfterDelegate(Button, Modifier, CursorX, CursorY, Origin);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AddEndDo implementation
        /// </summary>
        public void AddEndDo(object FirstItemType, int fX, int fY, ref bool CancelAdd)
        {
            if (null != m_AddEndDoDelegate)
            {
                // FirstItemType and the coordinates fX and fY are forwarded exactly as received.
                // Nothing is checked or converted here, so a null object or a negative coordinate
                // reaches the handler unchanged.
                m_AddEndDoDelegate(FirstItemType, fX, fY, ref CancelAdd);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AddEndAfter implementation
        /// </summary>
        public void AddEndAfter(object FirstItem)
        {
            if (null != m_AddEndAfterDelegate)
            {
                m_AddEndAfterDelegate(FirstItem);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AddLinkDo implementation
        /// </summary>
        public void AddLinkDo(object FirstItem, object LastItem, object Link, ref bool CancelLinking)
        {
            if (null != m_AddLinkDoDelegate)
            {
                // The Do callback passes both end items, the link and CancelLinking. The matching
                // After callback receives only the link.
                m_AddLinkDoDelegate(FirstItem, LastItem, Link, ref CancelLinking);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AddLinkAfter implementation
        /// </summary>
        public void AddLinkAfter(object Link)
        {
            if (null != m_AddLinkAfterDelegate)
            {
                m_AddLinkAfterDelegate(Link);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AttributeChangeAfter implementation
        /// </summary>
        public void AttributeChangeAfter(object LinkStyle, object theChangedAttributes)
        {
            if (null != m_AttributeChangeAfterDelegate)
            {
                m_AttributeChangeAfterDelegate(LinkStyle, theChangedAttributes);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.IconTypeChangeDo implementation
        /// </summary>
        public void IconTypeChangeDo(object LinkSet, object SelLinks, ref bool CancelChange)
        {
            if (null != m_IconTypeChangeDoDelegate)
            {
                // The handler gets the link set and the selected links as untyped objects,
                // together with CancelChange. Interpreting them is left entirely to the delegate.
                m_IconTypeChangeDoDelegate(LinkSet, SelLinks, ref CancelChange);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.IconTypeChangeAfter implementation
        /// </summary>
        public void IconTypeChangeAfter(object SelLinks)
        {
            if (null != m_IconTypeChangeAfterDelegate)
            {
                m_IconTypeChangeAfterDelegate(SelLinks);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.AttributeChangeDo implementation
        /// </summary>
        public void AttributeChangeDo(object LinkStyle, object theNewAttributes, object theChangedAttributes, ref bool CancelChange)
        {
            if (null != m_AttributeChangeDoDelegate)
            {
                // Before an attribute change the handler sees both the new and the changed
                // attributes and may cancel. Afterwards it receives only the link style and the
                // changed attributes.
                m_AttributeChangeDoDelegate(LinkStyle, theNewAttributes, theChangedAttributes, ref CancelChange);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.CurrentModeChangeAfter implementation
        /// </summary>
        public void CurrentModeChangeAfter()
        {
            if (null != m_CurrentModeChangeAfterDelegate)
            {
                // Mode, palette and selection changes carry no arguments. The delegate is invoked
                // with none, and any details must be obtained some other way.
                m_CurrentModeChangeAfterDelegate();
            }
        }

        /// <summary>
        /// _DLinkDataEvents.PaletteChangeAfter implementation
        /// </summary>
        public void PaletteChangeAfter()
        {
            if (null != m_PaletteChangeAfterDelegate)
            {
                m_PaletteChangeAfterDelegate();
            }
        }

        /// <summary>
        /// _DLinkDataEvents.PaletteSelectionChangeAfter implementation
        /// </summary>
        public void PaletteSelectionChangeAfter()
        {
            if (null != m_PaletteSelectionChangeAfterDelegate)
            {
                m_PaletteSelectionChangeAfterDelegate();
            }
        }

        /// <summary>
        /// _DLinkDataEvents.SelectionChangeAfter implementation
        /// </summary>
        public void SelectionChangeAfter()
        {
            if (null != m_SelectionChangeAfterDelegate)
            {
                m_SelectionChangeAfterDelegate();
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ModifiedSinceSaveAfter implementation
        /// </summary>
        public void ModifiedSinceSaveAfter(object Modified)
        {
            if (null != m_ModifiedSinceSaveAfterDelegate)
            {
                // Modified arrives as an untyped object and is passed on without conversion.
                m_ModifiedSinceSaveAfterDelegate(Modified);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.CommandStateChangeAfter implementation
        /// </summary>
        public void CommandStateChangeAfter(int cmLNCommand, int NewState)
        {
            if (null != m_CommandStateChangeAfterDelegate)
            {
                // The command identifier and its new state are two ints forwarded unchanged. Their
                // meanings are not interpreted anywhere in this class.
                m_CommandStateChangeAfterDelegate(cmLNCommand, NewState);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ChartItemTextEditDo implementation
        /// </summary>
        public void ChartItemTextEditDo(object CurrentItem, ref bool CancelEdit)
        {
            if (null != m_ChartItemTextEditDoDelegate)
            {
                // The edit callback passes the current item with CancelEdit. Setting that flag
                // true is how a handler reports refusal back to the caller.
                m_ChartItemTextEditDoDelegate(CurrentItem, ref CancelEdit);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ChartItemTextEditAfter implementation
        /// </summary>
        public void ChartItemTextEditAfter(object CurrentItem)
        {
            if (null != m_ChartItemTextEditAfterDelegate)
            {
                m_ChartItemTextEditAfterDelegate(CurrentItem);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ChartItemTextConfirmDo implementation
        /// </summary>
        public void ChartItemTextConfirmDo(object CurrentItem, string bstrText, ref bool CancelConfirm)
        {
            if (null != m_ChartItemTextConfirmDoDelegate)
            {
                // The text being confirmed arrives as bstrText and is forwarded with the cancel
                // flag. This method neither inspects nor alters it.
                m_ChartItemTextConfirmDoDelegate(CurrentItem, bstrText, ref CancelConfirm);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ChartItemTextConfirmAfter implementation
        /// </summary>
        public void ChartItemTextConfirmAfter(object CurrentItem)
        {
            if (null != m_ChartItemTextConfirmAfterDelegate)
            {
                m_ChartItemTextConfirmAfterDelegate(CurrentItem);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ChartItemTextCancelAfter implementation
        /// </summary>
        public void ChartItemTextCancelAfter(object CurrentItem)
        {
            if (null != m_ChartItemTextCancelAfterDelegate)
            {
                // A cancelled edit is reported with the current item only; there is no flag, so it
                // cannot be refused here.
                m_ChartItemTextCancelAfterDelegate(CurrentItem);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.ShowMenuDo implementation
        /// </summary>
        public void ShowMenuDo(LNMenuPositions MenuType, Ii2MenuItemCollection MenuItems)
        {
            if (null != m_ShowMenuDoDelegate)
            {
                // No cancel flag is passed. The handler receives the same MenuItems object the
                // caller supplied, so any changes it makes through that reference act on the
                // caller's collection.
                m_ShowMenuDoDelegate(MenuType, MenuItems);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseMoveDo implementation
        /// </summary>
        public void MouseMoveDo(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link, ref bool CancelDisplayOfMenus)
        {
            if (null != m_MouseMoveDoDelegate)
            {
                // Mouse movement uses CancelDisplayOfMenus like the press, release and
                // double-click callbacks. Its null check and by-ref behaviour match them.
                m_MouseMoveDoDelegate(Button, Modifier, CursorX, CursorY, Origin, Link, ref CancelDisplayOfMenus);
            }
        }

        /// <summary>
        /// _DLinkDataEvents.MouseMoveAfter implementation
        /// </summary>
        public void MouseMoveAfter(short Button, short Modifier, int CursorX, int CursorY, object Origin, object Link)
        {
            if (null != m_MouseMoveAfterDelegate)
            {
                // Last of the forwarding methods. Like every After callback, it hands the
                // arguments on and returns nothing.
                m_MouseMoveAfterDelegate(Button, Modifier, CursorX, CursorY, Origin, Link);
            }
        }
    }
}

#pragma warning restore 1591
