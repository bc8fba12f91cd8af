/*
 * Delegate types for COM events; mouse handlers get 16-bit button and shift codes, 32-bit chart
 * coordinates, and chart item and view as IDispatch objects.
 */
namespace Interop.lanvoNex
{
  using System;
  using System.Runtime.InteropServices;

  /// <summary>
  /// ComVisible(false) hides each delegate from COM.
  /// </summary>
  [ComVisible(false)]
  public delegate void _DLinkReadEvents_MouseUpAfterEventHandler(Int16 button, Int16 shift, Int32 chartX, Int32 chartY, [MarshalAs(UnmanagedType.IDispatch)] Object chartItem, [MarshalAs(UnmanagedType.IDispatch)] Object view);

  /// <summary>
  /// Through ref enableDefault the handler can hand a Boolean back to whoever raised the event.
  /// </summary>
  [ComVisible(false)]
  public delegate void _DLinkReadEvents_MouseUpDoEventHandler(Int16 button, Int16 shift, Int32 chartX, Int32 chartY, [MarshalAs(UnmanagedType.IDispatch)] Object chartItem, [MarshalAs(UnmanagedType.IDispatch)] Object view, ref Boolean enableDefault);

  [ComVisible(false)]
  public delegate void _DLinkReadEvents_MouseDragStartDoEventHandler(Int16 button, Int16 shift, Int32 chartX, Int32 chartY, [MarshalAs(UnmanagedType.IDispatch)] Object chartItem, [MarshalAs(UnmanagedType.IDispatch)] Object view, ref Boolean enableDefault);

  /// <summary>
  /// Selection and palette handlers take no arguments.
  /// </summary>
  [ComVisible(false)]
  public delegate void _DLinkReadEvents_SelectionChangeAfterEventHandler();

  [ComVisible(false)]
  public delegate void _DLinkReadEvents_PaletteChangeAfterEventHandler();

  [ComVisible(false)]
  public delegate void _DLinkReadEvents_PaletteSelectionChangeAfterEventHandler();
}
