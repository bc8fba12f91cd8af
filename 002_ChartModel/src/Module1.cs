/*
 * Connects managed code to native chart, palette, style and COM objects, and runs the module's
 * load and unload steps. Small native helpers are reimplemented here as reads and writes at fixed
 * byte offsets, and those offsets assume 4-byte pointers. String and variant helpers either
 * deep-copy COM strings and variants or share them by reference count. When a copy comes back
 * null, they raise the same error code that ThrowIfFailed sends to the memory exception. GCHandles
 * let native objects hold a managed ChartModel or a stage message. LoadNativeModule counts a load
 * and logs the last stored message on failure; OnAppDomainUnload and HandleUnloadFailure undo that
 * count and run the exit callbacks.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;

internal unsafe partial class Module1
{
    // Fields
    [FixedAddressValueType]
    internal static int UnloadGate;
    /// <summary>
    /// Set back to Uninitialized only by ResetStartupProgress. The other progress fields below each
    /// have a matching reset method. FixedAddressValueType keeps every one of these statics at one
    /// address, so a pointer to it stays valid for as long as the domain lives.
    /// </summary>
    [FixedAddressValueType]
    internal static b.Progress.State StartupProgress;
    /// <summary>
    /// Cleared by ResetExitRegistered; no other write to it appears in this class.
    /// </summary>
    [FixedAddressValueType]
    internal static bool ExitRegistered;
    [FixedAddressValueType]
    internal static b.Progress.State RegistrationProgress;
    /// <summary>
    /// Acts as the switch for OnAppDomainUnload: while it is 0, that handler does nothing at all.
    /// ResetUnloadHandlersActive puts it back to 0.
    /// </summary>
    [FixedAddressValueType]
    internal static int UnloadHandlersActive;
    [FixedAddressValueType]
    internal static b.Progress.State DefaultDomainProgress;
    [FixedAddressValueType]
    internal static b.Progress.State UnloadEventProgress;
    /// <summary>
    /// Set to 32 by _initatexit_app_domain. That count matches the 128-byte block allocated there
    /// at 4 bytes per function pointer: 128 / 4 = 32.
    /// </summary>
    [FixedAddressValueType]
    internal static uint __exit_list_size_app_domain;
    [FixedAddressValueType]
    internal static b.ManagedValueHolder ManagedValueSlot;
    /// <summary>
    /// Holds the start of the app-domain exit list in encoded form, as returned by _encode_pointer.
    /// It has to go through _decode_pointer before it can be dereferenced.
    /// </summary>
    [FixedAddressValueType]
    internal static delegate*<void>* __onexitbegin_app_domain;
    /// <summary>
    /// Starts equal to __onexitbegin_app_domain, so begin == end means the exit list holds no
    /// entries yet.
    /// </summary>
    [FixedAddressValueType]
    internal static delegate*<void>* __onexitend_app_domain;

    // Methods
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* ReleaseStringBlock(NativeLayout.NativeValue* value);

    /// <summary>
    /// Used by AssignFileVersionInfo to copy the string block at offset 16 from source to self.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* CopyStringBlock(NativeLayout.NativeValue* value, NativeLayout.NativeValue* source);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* AssignStringBlockWide(NativeLayout.NativeValue* value, char* text);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* AssignStringBlockNarrow(NativeLayout.NativeValue* value, sbyte* text);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ResetStringBlock(NativeLayout.NativeValue* value);

    /// <summary>
    /// Returns raw memory for the 12-byte and 48-byte objects built in this class. Each caller
    /// tests for null before constructing in the block and passes the block to delete if
    /// construction throws.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* AllocateMemory(uint size);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void SysFreeString(char* text);

    /// <summary>
    /// Returns the string's length in bytes. CopyComBstrToBstr passes this value to
    /// SysAllocStringByteLen so the copy keeps the exact byte count, including any embedded nulls.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern uint SysStringByteLen(char* text);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowOleException(int hr);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _com_issue_error(int hr);

    /// <summary>
    /// Releases blocks from AllocateMemory, both on the failure paths of the three create methods
    /// and when a reference count or a delete flag says the object is finished.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void delete(void* block);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void FreeMemoryBlock(void* block);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern ST_Visible* AttachVisibleObject(ST_Visible* target, ST_Visible* source);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseVisibleObject(ST_Visible* visible);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void VariantInit(tagVARIANT* variant);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowMemoryException();

    /// <summary>
    /// Copies a given number of bytes into a new string. A null result is the only sign that
    /// allocation failed.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern char* SysAllocStringByteLen(sbyte* text, uint length);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* GetProcessHeap();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int VariantCopy(tagVARIANT* destination, tagVARIANT* source);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseTypedObject(ST_Typed* typed);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern TY_Type* GetTypedObjectType(ST_Typed* typed);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int HeapFree(void* heap, uint flags, void* block);

    /// <summary>
    /// Returns the decremented value atomically. ReleaseDataRef depends on that returned value, not
    /// on a second read of the counter, to decide whether to free.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int InterlockedDecrement(int* value);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int InterlockedIncrement(int* value);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int VariantClear(tagVARIANT* variant);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseBaseObject(WST_Base* baseObject);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern char* SysAllocString(char* text);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern char* GetStringRefValue(NativeLayout.StringRefBase* value);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern WLV_Image* CreateImageFromName(char* name, Colour colour);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern AFX_MODULE_THREAD_STATE* AfxGetModuleThreadState();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern ST_Style* GetStyleOfStyled(CI_Styled* styled);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* __RTDynamicCast(void* value, int offset, void* sourceType, void* targetType, int isReference);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern WGD_BitmapDh* ResizeBitmap(WGD_BitmapDh* bitmap, int width, int height, int depth);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseBitmap(WGD_BitmapDh* bitmap);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern CBitmap* GetBitmapCBitmap(WGD_BitmapDh* bitmap);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern LCI_Selection* GetChartSelection(LCI_Chart* chart);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetChartItemValue(LCI_ChartItem* item, int index);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* GetEntityName(LCI_Entity* entity, NativeLayout.NativeValue* result);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowInvalidArgException();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern char* GetGradeRangeText(NB_IGradeRange* range, int index);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_BasePalette* GetChartPalette(LCI_Chart* chart);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _invalid_parameter_noinfo();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern COleVariant* AssignOleVariant(COleVariant* variant, COleVariant* source);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern CI_Chart* GetChartItemChart(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern DT_DateTime* GetChartItemDateTime(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetChartItemFlags(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetChartItemCount(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetChartItemIndex(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* GetChartItemName(CI_ChartItem* item, NativeLayout.NativeValue* result);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern DT_TimeZone* GetChartItemTimeZone(CI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern __POSITION* GetPaletteFirstPosition(PAL_Palette* palette);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_EndTypeEntry* GetPaletteNextEndType(PAL_Palette* palette, __POSITION** position);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern __POSITION* GetPaletteLastPosition(PAL_Palette* palette);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_LinkTypeEntry* GetPaletteNextLinkType(PAL_Palette* palette, __POSITION** position);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern __POSITION* GetPaletteHeadPosition(PAL_Palette* palette);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_AttributeClassEntry* GetPaletteNextAttributeClass(PAL_Palette* palette, __POSITION** position);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern __POSITION* GetPaletteTailPosition(PAL_Palette* palette);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_AttributeClassEntry* GetPalettePrevAttributeClass(PAL_Palette* palette, __POSITION** position);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetLinkedItemCount(LCI_ChartItem* item);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern ST_SemanticType* GetSemanticType(NBST_SemanticTypeOwner* owner);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern __POSITION* GetPaletteSetFirstPosition(PAL_PaletteSet* paletteSet);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern PAL_UserPalette** GetPaletteSetNextPalette(PAL_PaletteSet* paletteSet, __POSITION** position);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern std.exception* AssignException(std.exception* target, std.exception* source);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseException(std.exception* target);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetVisibleFlag(CI_Visible* visible);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern LCI_End* GetLinkEnd(LCI_Link* link);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern LCI_End* GetLinkStart(LCI_Link* link);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetLinkFlags(LCI_Link* link);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern NativeLayout.NativeValue* GetAttributeValue(ATT_Class* attributeClass, NativeLayout.NativeValue* result, ATT_Inst* instance, int format);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern ATT_Type* GetAttributeClassType(ATT_Class* attributeClass);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int GetAnalysisAttributeValue(NB_AnalysisAttributeClass* attributeClass, ChartItemWhich which);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* _getFiberPtrId();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _amsg_exit(int code);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void __security_init_cookie();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void Sleep(uint milliseconds);

    /// <summary>
    /// Called by LoadNativeModule with the stage message read back from the host handle, together
    /// with the exception that stopped loading (or null).
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void LogErrorWithException(string message, Exception innerException);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void LogError(string message);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReportShutdown();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AddExceptionInner(Exception outer, Exception inner);

    /// <summary>
    /// Receives OnAppDomainUnload wrapped in an EventHandler from RegisterUnloadEvents.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void RegisterUnloadHandler(EventHandler handler);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _cexit();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void terminate();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int __FrameUnwindFilter(_EXCEPTION_POINTERS* exceptionPointers);

    /// <summary>
    /// Pairs with _decode_pointer. The exit-list begin pointers are stored only in encoded form.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* _encode_pointer(void* pointer);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* _decode_pointer(void* pointer);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void* _encoded_null();

    /// <summary>
    /// Always ends in a throw and has no success test of its own, so callers test hr &lt; 0 first.
    /// The one value singled out here goes to the memory exception; every other value goes to
    /// AfxThrowOleException with the code passed on.
    /// </summary>
    internal static void ThrowIfFailed(int hr)
    {
        // The same constant is used in this class whenever SysAllocString or an allocation returns
        // null.
        if (hr == -2147024882)
        {
            AfxThrowMemoryException();
        }
        AfxThrowOleException(hr);
    }

    internal static NativeLayout.BstrCopyTarget* AssignBstrPointer(NativeLayout.BstrCopyTarget* self, NativeLayout.BstrCopyTarget* source)
    {
        // Passes caa the string pointer held in the first field of source, together with self, and
        // returns self so the call works as an assignment.
        caa((NativeLayout.BstrBase*)self, *(char**)source);
        return self;
    }

    internal static NativeLayout.VariantCopyTarget* AssignVariantPointer(NativeLayout.VariantCopyTarget* self, NativeLayout.VariantCopyTarget* source)
    {
        // Reads the interface pointer from the first field of source and assigns it to self
        // through AssignComPointer.
        AssignComPointer((NativeLayout.ComPtrSlot*)self, *(IUnknown**)source);
        return self;
    }

    internal static void ReleaseComPointer(NativeLayout.ComPtrSlot* self)
    {
        cad((NativeLayout.ComPtrBase*)self);
    }

    /// <summary>
    /// Gives self its own copy of the source string rather than sharing the pointer, so the two
    /// wrappers can later be freed separately.
    /// </summary>
    internal static NativeLayout.ComBstrWrapper* AssignComBstr(NativeLayout.ComBstrWrapper* self, NativeLayout.ComBstrWrapper* source)
    {
        char* copy = CopyComBstrToBstr(source);
        *(char**)self = copy;
        // A null source string legitimately gives a null copy, so the error is raised only when
        // there was text to copy and the copy still came back null.
        if (*(char**)source != null && copy == null)
        {
            ThrowIfFailed(-2147024882);
        }
        return self;
    }

    /// <summary>
    /// Returns a new string with the same bytes as the one held in self, or null when self holds
    /// none. The caller owns the result.
    /// </summary>
    internal static char* CopyComBstrToBstr(NativeLayout.ComBstrWrapper* self)
    {
        char* text = *(char**)self;
        if (text == null)
        {
            return null;
        }
        // Using the byte length rather than a null-terminated copy preserves the full contents.
        // For example, a 6-byte string containing an embedded null is copied as all 6 bytes.
        return SysAllocStringByteLen((sbyte*)text, SysStringByteLen(text));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsComBstrEmpty(NativeLayout.ComBstrWrapper* self)
    {
        // True only when the stored string pointer is null. An allocated string of zero length
        // still counts as not empty here.
        return *(char**)self == null;
    }

    /// <summary>
    /// Writing 0 into the first 16 bits gives self an empty type tag before the copy. VariantCopy
    /// clears its destination first, and without this step it would act on whatever bytes were
    /// already in self.
    /// </summary>
    internal static NativeLayout.CComVariant* AssignComVariant(NativeLayout.CComVariant* self, NativeLayout.CComVariant* source)
    {
        *(short*)self = 0;
        SetComVariantFromVariant(self, (tagVARIANT*)source);
        return self;
    }

    internal static int CopyVariantToComVariant(NativeLayout.CComVariant* self, tagVARIANT* source)
    {
        return VariantCopy((tagVARIANT*)self, source);
    }

    /// <summary>
    /// Copies source into self and throws if VariantCopy reports failure.
    /// </summary>
    internal static void SetComVariantFromVariant(NativeLayout.CComVariant* self, tagVARIANT* source)
    {
        int hr = VariantCopy((tagVARIANT*)self, source);
        // On failure, self is not left half-copied. It gets type tag 10 with the failing code in
        // the 32-bit field at offset 8, and ThrowIfFailed then raises an exception for that code.
        if (hr < 0)
        {
            *(short*)self = 10;
            *(int*)((nint)self + 8) = hr;
            ThrowIfFailed(hr);
        }
    }

    /// <summary>
    /// The span is one 64-bit value, so a single 8-byte copy is the whole assignment.
    /// </summary>
    internal static NativeLayout.CFileTimeSpan* AssignFileTimeSpan(NativeLayout.CFileTimeSpan* self, NativeLayout.CFileTimeSpan* span)
    {
        *(long*)self = *(long*)span;
        return self;
    }

    /// <summary>
    /// Returns 0 and has no other effect.
    /// </summary>
    internal static int _AfxInitManaged()
    {
        return 0;
    }

    /// <summary>
    /// Matches the signature that ___CxxCallUnwindDelDtor expects, so CreateVisibleObject can hand
    /// it over as a cleanup callback.
    /// </summary>
    internal static void FreeRawBlock(void* block)
    {
        delete(block);
    }

    internal static void NoopObjectRelease(CObject* self)
    {
    }

    internal static void NoopObjectDump(CObject* self, CDumpContext* dumpContext)
    {
    }

    internal static CArchive* AssignArchive(CArchive* self, CArchive* source)
    {
        ReleaseStringBlock((NativeLayout.NativeValue*)((nint)self + 20));
        return self;
    }

    internal static CDumpContext* AssignDumpContext(CDumpContext* self, CDumpContext* source)
    {
        return self;
    }

    /// <summary>
    /// Copies the first 32-bit field and then passes self, viewed as di, to cag. AssignDiRef takes
    /// the same two steps.
    /// </summary>
    internal static cr* AssignCrRef(cr* self, cr* source)
    {
        *(int*)self = *(int*)source;
        cag((di*)self);
        return self;
    }

    /// <summary>
    /// Each holder gets its own allocation from SysAllocString instead of sharing the source
    /// pointer.
    /// </summary>
    internal static CBSTRHolder* AssignBstrHolder(CBSTRHolder* self, CBSTRHolder* source)
    {
        *(char**)self = SysAllocString(*(char**)source);
        return self;
    }

    /// <summary>
    /// Copies the four 32-bit fields at offsets 0, 4, 8 and 12 one by one. The string block at
    /// offset 16 goes through CopyStringBlock rather than a raw copy, so it is duplicated by the
    /// native side.
    /// </summary>
    internal static i2FileVersionInfo* AssignFileVersionInfo(i2FileVersionInfo* self, i2FileVersionInfo* source)
    {
        *(int*)self = *(int*)source;
        *(int*)((nint)self + 4) = *(int*)((nint)source + 4);
        *(int*)((nint)self + 8) = *(int*)((nint)source + 8);
        *(int*)((nint)self + 12) = *(int*)((nint)source + 12);
        CopyStringBlock((NativeLayout.NativeValue*)((nint)self + 16), (NativeLayout.NativeValue*)((nint)source + 16));
        return self;
    }

    /// <summary>
    /// The pointer passed in lies 4 bytes into the object, so the code steps back 4 bytes to reach
    /// the base. The count is the 32-bit field at base + 8, and it is raised without any
    /// interlocking.
    /// </summary>
    internal static void AddObjectRef(WST_Base* self)
    {
        WST_Base* baseObject = (WST_Base*)((nint)self - 4);
        *(int*)((nint)baseObject + 8) = *(int*)((nint)baseObject + 8) + 1;
    }

    /// <summary>
    /// Lowers the same count that AddObjectRef raises, at base + 8 after stepping back 4 bytes.
    /// When it reaches zero, the base is passed to ReleaseBaseObject. For example, a count of 1
    /// drops to 0 and triggers the release, while 2 drops to 1 and does nothing more.
    /// </summary>
    internal static void ReleaseObjectRef(WST_Base* self)
    {
        WST_Base* baseObject = (WST_Base*)((nint)self - 4);
        *(int*)((nint)baseObject + 8) = *(int*)((nint)baseObject + 8) - 1;
        if (*(int*)((nint)baseObject + 8) == 0)
        {
            ReleaseBaseObject(baseObject);
        }
    }

    /// <summary>
    /// Only negative codes count as failure; zero and positive codes return quietly.
    /// </summary>
    internal static void ThrowComIfFailed(int hr)
    {
        if (hr < 0)
        {
            _com_issue_error(hr);
        }
    }

    /// <summary>
    /// Makes self share the source's data block rather than copying it. The block pointer is copied
    /// first and then its count is raised, so both _bstr_t values must later be released.
    /// </summary>
    internal static _bstr_t* AssignBstrT(_bstr_t* self, _bstr_t* source)
    {
        *(int*)self = *(int*)source;
        AddBstrRef(self);
        return self;
    }

    /// <summary>
    /// Builds a new 12-byte data block that holds the wide string at offset 0, the narrow string at
    /// offset 4 and the reference count at offset 8. The result is stored in self.
    /// </summary>
    internal static _bstr_t* AssignBstrTFromString(_bstr_t* self, char* text)
    {
        _bstr_t.Data_t* data;
        _bstr_t.Data_t* block = (_bstr_t.Data_t*)AllocateMemory(12u);
        bool constructed = false;
        try
        {
            // When AllocateMemory returns null, no construction is tried and data stays null. The
            // null test after the try turns that case into an error.
            data = block != null ? InitBstrData(block, text) : null;
            constructed = true;
        }
        finally
        {
            // constructed stays false only if InitBstrData threw. In that case the raw block is
            // freed here before the exception leaves, so nothing leaks.
            if (!constructed)
            {
                delete((void*)block);
            }
        }
        *(_bstr_t.Data_t**)self = data;
        // self has already been given the null pointer at this point, so the _bstr_t is left empty
        // when the error is raised.
        if (data == null)
        {
            _com_issue_error(-2147024882);
        }
        return self;
    }

    internal static void ReleaseBstrT(_bstr_t* self)
    {
        DetachBstrT(self);
    }

    /// <summary>
    /// Atomically raises the count at offset 8 of the shared block. An empty _bstr_t has no block
    /// and is skipped.
    /// </summary>
    internal static void AddBstrRef(_bstr_t* self)
    {
        _bstr_t.Data_t* data = *(_bstr_t.Data_t**)self;
        if (data != null)
        {
            InterlockedIncrement((int*)((nint)data + 8));
        }
    }

    /// <summary>
    /// Drops this owner's reference and nulls the pointer. A second call, or a later ReleaseBstrT,
    /// then finds null and does nothing.
    /// </summary>
    internal static void DetachBstrT(_bstr_t* self)
    {
        _bstr_t.Data_t* data = *(_bstr_t.Data_t**)self;
        if (data != null)
        {
            ReleaseDataRef(data);
            *(_bstr_t.Data_t**)self = null;
        }
    }

    /// <summary>
    /// Starts with no narrow copy and a count of 1 for the _bstr_t that created the block. The wide
    /// text is copied, not adopted.
    /// </summary>
    internal static _bstr_t.Data_t* InitBstrData(_bstr_t.Data_t* self, char* text)
    {
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 1;
        char* copy = SysAllocString(text);
        *(char**)self = copy;
        // A null input gives a null copy without error. Only a failed copy of real text raises the
        // allocation error.
        if (copy == null && text != null)
        {
            _com_issue_error(-2147024882);
        }
        return self;
    }

    /// <summary>
    /// Increments atomically but then returns a separate read of the counter, not the value
    /// produced by the increment itself.
    /// </summary>
    internal static uint AddDataRef(_bstr_t.Data_t* self)
    {
        int* refCount = (int*)((nint)self + 8);
        InterlockedIncrement(refCount);
        return (uint)*refCount;
    }

    /// <summary>
    /// Frees the block when this was the last owner. For example, two sharing owners leave the
    /// count at 2; the first release takes it to 1 and frees nothing, and the second takes it to 0,
    /// which frees both strings and the 12-byte block.
    /// </summary>
    internal static uint ReleaseDataRef(_bstr_t.Data_t* self)
    {
        uint remaining = (uint)InterlockedDecrement((int*)((nint)self + 8));
        if (remaining == 0u && self != null)
        {
            FreeDataContents(self);
            delete((void*)self);
        }
        return remaining;
    }

    internal static void* AllocateBstrData(uint size)
    {
        return AllocateMemory(size);
    }

    internal static void ReleaseDataContents(_bstr_t.Data_t* self)
    {
        FreeDataContents(self);
    }

    /// <summary>
    /// Frees both string forms the block may hold: the wide one through SysFreeString and the
    /// narrow one at offset 4 through FreeMemoryBlock. Neither pointer is reset afterwards, so this
    /// must run at most once per block.
    /// </summary>
    internal static void FreeDataContents(_bstr_t.Data_t* self)
    {
        char* wideText = *(char**)self;
        if (wideText != null)
        {
            SysFreeString(wideText);
        }
        void* narrowText = *(void**)((nint)self + 4);
        if (narrowText != null)
        {
            FreeMemoryBlock(narrowText);
        }
    }

    /// <summary>
    /// VariantInit gives self an empty state first, because VariantCopy clears its destination
    /// before copying and would otherwise act on uninitialized bytes.
    /// </summary>
    internal static _variant_t* AssignVariantT(_variant_t* self, _variant_t* source)
    {
        VariantInit((tagVARIANT*)self);
        int hr = VariantCopy((tagVARIANT*)self, (tagVARIANT*)source);
        if (hr < 0)
        {
            _com_issue_error(hr);
        }
        return self;
    }

    /// <summary>
    /// Writes type tag 8 into the first 16 bits and puts a new copy of the text at offset 8. The
    /// caller's text is never adopted.
    /// </summary>
    internal static _variant_t* AssignVariantTFromString(_variant_t* self, char* text)
    {
        *(short*)self = 8;
        char* copy = SysAllocString(text);
        *(char**)((nint)self + 8) = copy;
        // Null text leaves a null string at offset 8 with no error. Only a failed copy of real
        // text raises one.
        if (copy == null && text != null)
        {
            _com_issue_error(-2147024882);
        }
        return self;
    }

    internal static void ClearVariantT(_variant_t* self)
    {
        VariantClear((tagVARIANT*)self);
    }

    /// <summary>
    /// Always frees the string contents. Bit 0 of flags decides whether the block itself is freed
    /// too: flags 1 frees it, flags 0 leaves it for the caller. The pointer is returned either way.
    /// </summary>
    internal static void* DestroyBstrData(_bstr_t.Data_t* self, uint flags)
    {
        FreeDataContents(self);
        if ((flags & 1u) != 0u)
        {
            delete((void*)self);
        }
        return (void*)self;
    }

    /// <summary>
    /// Copies the 8-byte double and then the 32-bit field at offset 8. DT_DateTimeSpan below uses
    /// the same 12-byte layout.
    /// </summary>
    internal static DT_DateTime* AssignDateTime(DT_DateTime* self, DT_DateTime* source)
    {
        *(double*)self = *(double*)source;
        *(int*)((nint)self + 8) = *(int*)((nint)source + 8);
        return self;
    }

    internal static DT_DateTimeSpan* AssignDateTimeSpan(DT_DateTimeSpan* self, DT_DateTimeSpan* source)
    {
        *(double*)self = *(double*)source;
        *(int*)((nint)self + 8) = *(int*)((nint)source + 8);
        return self;
    }

    /// <summary>
    /// Allocates a 48-byte block and has AttachVisibleObject build the copy into it from self. If
    /// allocation fails, the result is null rather than an exception.
    /// </summary>
    internal static WST_Base* CreateVisibleObject(ST_Visible* self)
    {
        ST_Visible* block = (ST_Visible*)AllocateMemory(48u);
        bool constructed = false;
        ST_Visible* created;
        try
        {
            created = block != null ? AttachVisibleObject(block, self) : null;
            constructed = true;
        }
        finally
        {
            // If AttachVisibleObject throws, the raw block is released through FreeRawBlock, which
            // ___CxxCallUnwindDelDtor receives as the cleanup routine.
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&FreeRawBlock), (void*)block);
            }
        }
        return (WST_Base*)created;
    }

    /// <summary>
    /// Ignores self and returns the class-wide bsw, so every visible object reads the same value.
    /// SetVisibleParent below overwrites it for all of them.
    /// </summary>
    internal static WST_Base* GetVisibleParent(ST_Visible* self)
    {
        return bsw;
    }

    internal static void SetVisibleParent(ST_Visible* self, WST_Base* parent)
    {
        bsw = parent;
    }

    /// <summary>
    /// Returns null whatever object is passed.
    /// </summary>
    internal static ILNCIStyle* GetTypedNullStyle(ST_Typed* self)
    {
        return null;
    }

    internal static NativeLayout.ComPtrSlot* AssignComPointer(NativeLayout.ComPtrSlot* self, IUnknown* pointer)
    {
        caf((NativeLayout.ComPtrBase*)self, pointer);
        return self;
    }

    internal static di* AssignDiRef(di* self, di* source)
    {
        *(int*)self = *(int*)source;
        cag(self);
        return self;
    }

    internal static void ReleaseDi(di* self)
    {
        cah(self);
    }

    /// <summary>
    /// A Colour is one 32-bit value. Setting, reading and assigning it are plain 4-byte copies.
    /// </summary>
    internal static Colour* SetColourValue(Colour* colour, uint value)
    {
        *(uint*)colour = value;
        return colour;
    }

    internal static uint GetColourValue(Colour* colour)
    {
        return *(uint*)colour;
    }

    internal static Colour* AssignColour(Colour* colour, Colour* source)
    {
        *(int*)colour = *(int*)source;
        return colour;
    }

    /// <summary>
    /// This and the accessors that follow read fields at fixed byte offsets from native objects.
    /// Each offset must match the native layout of its type exactly; nothing here checks it, and a
    /// mismatch silently reads the wrong bytes.
    /// </summary>
    internal static WLV_Image* GetAttributeClassImage(NB_AttributeClass* attributeClass)
    {
        return *(WLV_Image**)((nint)attributeClass + 196);
    }

    /// <summary>
    /// Returns the address of the name block inside the end type rather than a copy, so the result
    /// is valid only while the end type lives.
    /// </summary>
    internal static NativeLayout.NativeValue* GetEndTypeName(TY_EndType* endType)
    {
        return (NativeLayout.NativeValue*)((nint)endType + 72);
    }

    internal static Colour* GetEndTypeColour(TY_EndType* endType)
    {
        return (Colour*)((nint)endType + 92);
    }

    internal static int GetEndTypeFlags(TY_EndType* endType)
    {
        return *(int*)((nint)endType + 96);
    }

    internal static int GetIconStyleSize(LST_IconStyle* style)
    {
        return *(int*)((nint)style + 68);
    }

    internal static int GetThemeStyleValue(LST_ThemeStyle* style)
    {
        return *(int*)((nint)style + 104);
    }

    internal static int GetEventStyleValue(LST_EventStyle* style)
    {
        return *(int*)((nint)style + 108);
    }

    internal static int GetImageWidth(WLV_Image* image)
    {
        return *(int*)((nint)image + 8);
    }

    internal static int GetImageHeight(WLV_Image* image)
    {
        return *(int*)((nint)image + 12);
    }

    /// <summary>
    /// Lowers the 32-bit count at offset 16 by one and does nothing else. Nothing is freed here
    /// when it reaches zero.
    /// </summary>
    internal static void ReleaseImageRef(WLV_Image* image)
    {
        *(int*)((nint)image + 16) = *(int*)((nint)image + 16) - 1;
    }

    /// <summary>
    /// Stores the new width and height and then sets the scale at offset 32 to the value at offset
    /// 24 divided by the width. For example, 1200 over a width of 600 gives 2.0. Because this is
    /// double division, a width of 0 gives infinity (or NaN when the value at offset 24 is also 0)
    /// instead of an exception.
    /// </summary>
    internal static void SetDhSizeAndScale(WGD_Dh* device, int width, int height)
    {
        *(int*)((nint)device + 8) = width;
        *(int*)((nint)device + 12) = height;
        *(double*)((nint)device + 32) = (double)*(int*)((nint)device + 24) / (double)width;
    }

    /// <summary>
    /// Returns the address of the element slot, not the element. The array's count is at offset 8
    /// and its pointer table at offset 4. For example, with a count of 3, index 2 gives table + 2
    /// slots, while index 3 or -1 fails the test.
    /// </summary>
    internal static CObject** GetObArrayElementPointer(CObArray* array, int index)
    {
        if (index >= 0 && index < *(int*)((nint)array + 8))
        {
            return *(CObject***)((nint)array + 4) + index;
        }
        // Out-of-range indexes go to AfxThrowInvalidArgException. The null return after it is
        // reached only if that call returns.
        AfxThrowInvalidArgException();
        return null;
    }

    internal static CObject** GetObArrayElementAddress(CObArray* array, int index)
    {
        return GetObArrayElementPointer(array, index);
    }

    internal static CObject* GetObjectSelf(CObject* self)
    {
        return self;
    }

    internal static void NoopObjectSetup(CObject* self)
    {
    }

    /// <summary>
    /// Stores the value and resets the status field at offset 8 to 0, as ConvertToOleDateTime does
    /// below.
    /// </summary>
    internal static NativeLayout.COleDateTime* SetOleDateTimeValue(NativeLayout.COleDateTime* self, double value)
    {
        *(double*)self = value;
        *(int*)((nint)self + 8) = 0;
        return self;
    }

    internal static double GetOleDateTimeValue(NativeLayout.COleDateTime* self)
    {
        return *(double*)self;
    }

    internal static void ClearOleVariant(COleVariant* variant)
    {
        VariantClear((tagVARIANT*)variant);
    }

    internal static std._Iterator_base* ResetIteratorBase(std._Iterator_base* iterator)
    {
        *(int*)iterator = 0;
        return iterator;
    }

    /// <summary>
    /// Reads offset 52 of an ATT_Class. GetAttributeClassSize reads the same offset, but on an
    /// NB_AttributeClass, so the two agree only if those layouts share that field.
    /// </summary>
    internal static int GetAttributeClassFlags(ATT_Class* attributeClass)
    {
        return *(int*)((nint)attributeClass + 52);
    }

    internal static int GetAttributeClassIndex(NB_AttributeClass* attributeClass)
    {
        return *(int*)((nint)attributeClass + 160);
    }

    internal static int GetAttributeClassSize(NB_AttributeClass* attributeClass)
    {
        return *(int*)((nint)attributeClass + 52);
    }

    internal static uint GetChartItemHash(CI_ChartItem* item)
    {
        return *(uint*)((nint)item + 72);
    }

    internal static int GetChartItemLeft(CI_ChartItem* item)
    {
        return *(int*)((nint)item + 96);
    }

    internal static int GetChartItemTop(CI_ChartItem* item)
    {
        return *(int*)((nint)item + 100);
    }

    internal static int GetChartItemRight(CI_ChartItem* item)
    {
        return *(int*)((nint)item + 104);
    }

    internal static NativeLayout.NativeValue* GetPaletteName(PAL_Palette* palette)
    {
        return (NativeLayout.NativeValue*)((nint)palette + 48);
    }

    internal static int GetPaletteCount(PAL_Palette* palette)
    {
        return *(int*)((nint)palette + 256);
    }

    internal static ATT_Class* GetAttributeInstanceClass(ATT_Inst* instance)
    {
        return *(ATT_Class**)((nint)instance + 4);
    }

    internal static ATT_Type* GetBasePaletteFirstType(PAL_BasePalette* palette)
    {
        return *(ATT_Type**)((nint)palette + 452);
    }

    internal static ATT_Type* GetBasePaletteSecondType(PAL_BasePalette* palette)
    {
        return *(ATT_Type**)((nint)palette + 456);
    }

    internal static ATT_Type* GetBasePaletteThirdType(PAL_BasePalette* palette)
    {
        return *(ATT_Type**)((nint)palette + 460);
    }

    internal static ATT_Type* GetBasePaletteFourthType(PAL_BasePalette* palette)
    {
        return *(ATT_Type**)((nint)palette + 464);
    }

    /// <summary>
    /// Reads the pointer array held at offset 52 of the grade system and returns the element at
    /// rangeType. The bounds check in GetObArrayElementPointer therefore applies to the range type
    /// too.
    /// </summary>
    internal static NB_IGradeRange* GetGradeRangeByType(NB_IGradeSystem* gradeSystem, igrange_t rangeType)
    {
        return (NB_IGradeRange*)*GetObArrayElementPointer((CObArray*)((nint)gradeSystem + 52), (int)rangeType);
    }

    /// <summary>
    /// Copies the 8-byte date value into result and sets its status at offset 8 to 0. Any other
    /// field of DT_DateTime is not carried over.
    /// </summary>
    internal static NativeLayout.COleDateTime* ConvertToOleDateTime(DT_DateTime* dateTime, NativeLayout.COleDateTime* result)
    {
        *(double*)result = *(double*)dateTime;
        *(int*)((nint)result + 8) = 0;
        return result;
    }

    internal static NB_IGradeSystem* GetChartGradeSystem(CI_Chart* chart)
    {
        return *(NB_IGradeSystem**)((nint)chart + 804);
    }

    internal static int GetTimeZoneOffset(DT_TimeZone* timeZone)
    {
        return *(int*)((nint)timeZone + 20);
    }

    internal static NativeLayout.NativeValue* GetTypeName(TY_Type* type)
    {
        return (NativeLayout.NativeValue*)((nint)type + 48);
    }

    internal static Colour* GetLinkTypeColour(TY_LinkType* linkType)
    {
        return (Colour*)((nint)linkType + 72);
    }

    internal static LS_Arrows GetLinkStyleArrows(LST_LinkStyle* style)
    {
        return (LS_Arrows)(*(int*)((nint)style + 60));
    }

    /// <summary>
    /// Mirrors an index across 0 to 9 and ignores range. For example, 0 gives 9, 3 gives 6 and 9
    /// gives 0; inputs above 9 give negative results.
    /// </summary>
    internal static int GetReversedIndex(NB_IGradeRange* range, int index)
    {
        return 9 - index;
    }

    internal static int GetPaletteEntryValue(PAL_Entry* entry)
    {
        return *(int*)((nint)entry + 60);
    }

    internal static TY_Type* GetTypeEntryType(PAL_TypeEntry* entry)
    {
        return *(TY_Type**)((nint)entry + 64);
    }

    internal static NB_AttributeClass* GetAttributeClassEntryClass(PAL_AttributeClassEntry* entry)
    {
        return *(NB_AttributeClass**)((nint)entry + 68);
    }

    /// <summary>
    /// Treats the array as a CObArray, so it uses the same bounds check and layout as
    /// GetObArrayElementPointer.
    /// </summary>
    internal static NB_IGradeRange** GetDsElementPointer(ds* array, int index)
    {
        return (NB_IGradeRange**)GetObArrayElementPointer((CObArray*)array, index);
    }

    /// <summary>
    /// Builds an iterator over this container from the node pointer stored at offset 4 of the
    /// container. The K, L, M, N, O and P versions below repeat this pattern for their own
    /// container and node types.
    /// </summary>
    internal static std.pj.const_iterator* GetListBeginIterator(std.pj* list, std.pj.const_iterator* result)
    {
        InitListIterator(result, *(std.pr._Node**)((nint)list + 4), list);
        return result;
    }

    /// <summary>
    /// The element count lives at offset 8 of each container, so the container counts as empty
    /// exactly when that field is 0. Every IsListEmpty version follows this rule.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmpty(std.pj* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pj.const_iterator* IncrementListIterator(std.pj.const_iterator* iterator)
    {
        cum(iterator);
        return iterator;
    }

    /// <summary>
    /// Inherits the checks of IsListIteratorEqual, so comparing iterators from different containers
    /// goes to _invalid_parameter_noinfo instead of simply returning true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqual(std.pj.const_iterator* iterator, std.pj.const_iterator* other)
    {
        return !IsListIteratorEqual(iterator, other);
    }

    internal static std.pk.const_iterator* GetListBeginIteratorK(std.pk* list, std.pk.const_iterator* result)
    {
        InitListIteratorK(result, *(std.ps._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyK(std.pk* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pk.const_iterator* IncrementListIteratorK(std.pk.const_iterator* iterator)
    {
        cus(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualK(std.pk.const_iterator* iterator, std.pk.const_iterator* other)
    {
        return !IsListIteratorEqualK(iterator, other);
    }

    internal static std.pl.const_iterator* GetListBeginIteratorL(std.pl* list, std.pl.const_iterator* result)
    {
        InitListIteratorL(result, *(std.pt._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyL(std.pl* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pl.const_iterator* IncrementListIteratorL(std.pl.const_iterator* iterator)
    {
        cuy(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualL(std.pl.const_iterator* iterator, std.pl.const_iterator* other)
    {
        return !IsListIteratorEqualL(iterator, other);
    }

    internal static std.pm.const_iterator* GetListBeginIteratorM(std.pm* list, std.pm.const_iterator* result)
    {
        InitListIteratorM(result, *(std.pu._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyM(std.pm* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pm.const_iterator* IncrementListIteratorM(std.pm.const_iterator* iterator)
    {
        cve(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualM(std.pm.const_iterator* iterator, std.pm.const_iterator* other)
    {
        return !IsListIteratorEqualM(iterator, other);
    }

    internal static std.pn.const_iterator* GetListBeginIteratorN(std.pn* list, std.pn.const_iterator* result)
    {
        InitListIteratorN(result, *(std.pv._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyN(std.pn* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pn.const_iterator* IncrementListIteratorN(std.pn.const_iterator* iterator)
    {
        cvk(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualN(std.pn.const_iterator* iterator, std.pn.const_iterator* other)
    {
        return !IsListIteratorEqualN(iterator, other);
    }

    internal static std.po.const_iterator* GetListBeginIteratorO(std.po* list, std.po.const_iterator* result)
    {
        InitListIteratorO(result, *(std.pw._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyO(std.po* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.po.const_iterator* IncrementListIteratorO(std.po.const_iterator* iterator)
    {
        cvq(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualO(std.po.const_iterator* iterator, std.po.const_iterator* other)
    {
        return !IsListIteratorEqualO(iterator, other);
    }

    internal static std.pp.const_iterator* GetListBeginIteratorP(std.pp* list, std.pp.const_iterator* result)
    {
        InitListIteratorP(result, *(std.px._Node**)((nint)list + 4), list);
        return result;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListEmptyP(std.pp* list)
    {
        return *(int*)((nint)list + 8) == 0;
    }

    internal static std.pp.const_iterator* IncrementListIteratorP(std.pp.const_iterator* iterator)
    {
        cvw(iterator);
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorNotEqualP(std.pp.const_iterator* iterator, std.pp.const_iterator* other)
    {
        return !IsListIteratorEqualP(iterator, other);
    }

    /// <summary>
    /// Nodes in these containers start with three 4-byte links (left at 0, parent at 4, right at
    /// 8), so the stored value begins at offset 12. Each Get...FromNode method returns that
    /// address.
    /// </summary>
    internal static ChartItemChange* GetChangeFromNode(std.pr._Node* node)
    {
        return (ChartItemChange*)((nint)node + 12);
    }

    internal static uint GetListSize(std.pj* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.pr._Node** GetListHeadNode(std.pj* list)
    {
        return *(std.pr._Node***)((nint)list + 4);
    }

    /// <summary>
    /// Iterator layout: the owning container pointer at offset 0 and the current node at offset 4.
    /// The first field is zeroed before the node is written and is set to the container only at the
    /// end.
    /// </summary>
    internal static std.pj.const_iterator* InitListIterator(std.pj.const_iterator* iterator, std.pr._Node* node, std.pj* list)
    {
        *(int*)iterator = 0;
        *(std.pr._Node**)((nint)iterator + 4) = node;
        // A null container goes to _invalid_parameter_noinfo. If that call returns, the iterator
        // still records null as its container.
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pj**)iterator = list;
        return iterator;
    }

    /// <summary>
    /// Both iterators must come from the same non-null container, or _invalid_parameter_noinfo is
    /// called. The answer compares only the node fields at offset 4, as 32-bit values.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqual(std.pj.const_iterator* iterator, std.pj.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    /// <summary>
    /// Same value offset as GetChangeFromNode. Here the value is a single 4-byte TY_Type pointer.
    /// </summary>
    internal static TY_Type** GetTypeFromNode(std.ps._Node* node)
    {
        return (TY_Type**)((nint)node + 12);
    }

    internal static uint GetListSizeK(std.pk* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.ps._Node** GetListHeadNodeK(std.pk* list)
    {
        return *(std.ps._Node***)((nint)list + 4);
    }

    internal static std.pk.const_iterator* InitListIteratorK(std.pk.const_iterator* iterator, std.ps._Node* node, std.pk* list)
    {
        *(int*)iterator = 0;
        *(std.ps._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pk**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualK(std.pk.const_iterator* iterator, std.pk.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    internal static AttributeClassChange* GetAttributeClassChangeFromNode(std.pt._Node* node)
    {
        return (AttributeClassChange*)((nint)node + 12);
    }

    internal static uint GetListSizeL(std.pl* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.pt._Node** GetListHeadNodeL(std.pl* list)
    {
        return *(std.pt._Node***)((nint)list + 4);
    }

    internal static std.pl.const_iterator* InitListIteratorL(std.pl.const_iterator* iterator, std.pt._Node* node, std.pl* list)
    {
        *(int*)iterator = 0;
        *(std.pt._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pl**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualL(std.pl.const_iterator* iterator, std.pl.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    internal static AttributeInstanceChange* GetAttributeInstanceChangeFromNode(std.pu._Node* node)
    {
        return (AttributeInstanceChange*)((nint)node + 12);
    }

    internal static uint GetListSizeM(std.pm* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.pu._Node** GetListHeadNodeM(std.pm* list)
    {
        return *(std.pu._Node***)((nint)list + 4);
    }

    internal static std.pm.const_iterator* InitListIteratorM(std.pm.const_iterator* iterator, std.pu._Node* node, std.pm* list)
    {
        *(int*)iterator = 0;
        *(std.pu._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pm**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualM(std.pm.const_iterator* iterator, std.pm.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    internal static AttributeEntryChange* GetAttributeEntryChangeFromNode(std.pv._Node* node)
    {
        return (AttributeEntryChange*)((nint)node + 12);
    }

    internal static uint GetListSizeN(std.pn* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.pv._Node** GetListHeadNodeN(std.pn* list)
    {
        return *(std.pv._Node***)((nint)list + 4);
    }

    internal static std.pn.const_iterator* InitListIteratorN(std.pn.const_iterator* iterator, std.pv._Node* node, std.pn* list)
    {
        *(int*)iterator = 0;
        *(std.pv._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pn**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualN(std.pn.const_iterator* iterator, std.pn.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    internal static TypeEntryChange* GetTypeEntryChangeFromNode(std.pw._Node* node)
    {
        return (TypeEntryChange*)((nint)node + 12);
    }

    internal static uint GetListSizeO(std.po* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.pw._Node** GetListHeadNodeO(std.po* list)
    {
        return *(std.pw._Node***)((nint)list + 4);
    }

    internal static std.po.const_iterator* InitListIteratorO(std.po.const_iterator* iterator, std.pw._Node* node, std.po* list)
    {
        *(int*)iterator = 0;
        *(std.pw._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.po**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualO(std.po.const_iterator* iterator, std.po.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    internal static PaletteChange* GetPaletteChangeFromNode(std.px._Node* node)
    {
        return (PaletteChange*)((nint)node + 12);
    }

    internal static uint GetListSizeP(std.pp* list)
    {
        return *(uint*)((nint)list + 8);
    }

    internal static std.px._Node** GetListHeadNodeP(std.pp* list)
    {
        return *(std.px._Node***)((nint)list + 4);
    }

    internal static std.pp.const_iterator* InitListIteratorP(std.pp.const_iterator* iterator, std.px._Node* node, std.pp* list)
    {
        *(int*)iterator = 0;
        *(std.px._Node**)((nint)iterator + 4) = node;
        if (list == null)
        {
            _invalid_parameter_noinfo();
        }
        *(std.pp**)iterator = list;
        return iterator;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsListIteratorEqualP(std.pp.const_iterator* iterator, std.pp.const_iterator* other)
    {
        void* container = *(void**)iterator;
        if (container == null || container != *(void**)other)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((nint)iterator + 4) == *(int*)((nint)other + 4);
    }

    /// <summary>
    /// Zeroing the first 32-bit field is the whole reset. The other ResetContainer methods below do
    /// the same for their own container types.
    /// </summary>
    internal static std.py* ResetContainerPy(std.py* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.pz* ResetContainerPz(std.pz* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.qa* ResetContainerQa(std.qa* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.qb* ResetContainerQb(std.qb* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.qc* ResetContainerQc(std.qc* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.qd* ResetContainerQd(std.qd* container)
    {
        *(int*)container = 0;
        return container;
    }

    internal static std.qe* ResetContainerQe(std.qe* container)
    {
        *(int*)container = 0;
        return container;
    }

    /// <summary>
    /// The flag byte sits right after each node's value, so its offset depends on the value size.
    /// In the ps node, the 4-byte value occupies offsets 12 to 15, and the flag is read at 17. Here
    /// and in the pt and px nodes it is read at 21, with 25, 29 and 33 used for the larger pu, pw
    /// and pv values.
    /// </summary>
    internal static sbyte* GetNodeValueSbyte(std.pr._Node* node)
    {
        return (sbyte*)((nint)node + 21);
    }

    /// <summary>
    /// The left link is the node's first field, so the node address is also the address of that
    /// link.
    /// </summary>
    internal static std.pr._Node** GetNodeLeftLink(std.pr._Node* node)
    {
        return (std.pr._Node**)node;
    }

    internal static std.pr._Node** GetNodeParentLink(std.pr._Node* node)
    {
        return (std.pr._Node**)((nint)node + 4);
    }

    internal static std.pr._Node** GetNodeRightLink(std.pr._Node* node)
    {
        return (std.pr._Node**)((nint)node + 8);
    }

    internal static sbyte* GetTypeNodeFlag(std.ps._Node* node)
    {
        return (sbyte*)((nint)node + 17);
    }

    internal static std.ps._Node** GetTypeNodeLeftLink(std.ps._Node* node)
    {
        return (std.ps._Node**)node;
    }

    internal static std.ps._Node** GetTypeNodeParentLink(std.ps._Node* node)
    {
        return (std.ps._Node**)((nint)node + 4);
    }

    internal static std.ps._Node** GetTypeNodeRightLink(std.ps._Node* node)
    {
        return (std.ps._Node**)((nint)node + 8);
    }

    internal static sbyte* GetAttributeClassNodeFlag(std.pt._Node* node)
    {
        return (sbyte*)((nint)node + 21);
    }

    internal static std.pt._Node** GetAttributeClassNodeLeftLink(std.pt._Node* node)
    {
        return (std.pt._Node**)node;
    }

    internal static std.pt._Node** GetAttributeClassNodeParentLink(std.pt._Node* node)
    {
        return (std.pt._Node**)((nint)node + 4);
    }

    internal static std.pt._Node** GetAttributeClassNodeRightLink(std.pt._Node* node)
    {
        return (std.pt._Node**)((nint)node + 8);
    }

    internal static sbyte* GetAttributeInstanceNodeFlag(std.pu._Node* node)
    {
        return (sbyte*)((nint)node + 25);
    }

    internal static std.pu._Node** GetAttributeInstanceNodeLeftLink(std.pu._Node* node)
    {
        return (std.pu._Node**)node;
    }

    internal static std.pu._Node** GetAttributeInstanceNodeParentLink(std.pu._Node* node)
    {
        return (std.pu._Node**)((nint)node + 4);
    }

    internal static std.pu._Node** GetAttributeInstanceNodeRightLink(std.pu._Node* node)
    {
        return (std.pu._Node**)((nint)node + 8);
    }

    internal static sbyte* GetAttributeEntryNodeFlag(std.pv._Node* node)
    {
        return (sbyte*)((nint)node + 33);
    }

    internal static std.pv._Node** GetAttributeEntryNodeLeftLink(std.pv._Node* node)
    {
        return (std.pv._Node**)node;
    }

    internal static std.pv._Node** GetAttributeEntryNodeParentLink(std.pv._Node* node)
    {
        return (std.pv._Node**)((nint)node + 4);
    }

    internal static std.pv._Node** GetAttributeEntryNodeRightLink(std.pv._Node* node)
    {
        return (std.pv._Node**)((nint)node + 8);
    }

    internal static sbyte* GetTypeEntryNodeFlag(std.pw._Node* node)
    {
        return (sbyte*)((nint)node + 29);
    }

    internal static std.pw._Node** GetTypeEntryNodeLeftLink(std.pw._Node* node)
    {
        return (std.pw._Node**)node;
    }

    internal static std.pw._Node** GetTypeEntryNodeParentLink(std.pw._Node* node)
    {
        return (std.pw._Node**)((nint)node + 4);
    }

    internal static std.pw._Node** GetTypeEntryNodeRightLink(std.pw._Node* node)
    {
        return (std.pw._Node**)((nint)node + 8);
    }

    internal static sbyte* GetPaletteNodeFlag(std.px._Node* node)
    {
        return (sbyte*)((nint)node + 21);
    }

    internal static std.px._Node** GetPaletteNodeLeftLink(std.px._Node* node)
    {
        return (std.px._Node**)node;
    }

    internal static std.px._Node** GetPaletteNodeParentLink(std.px._Node* node)
    {
        return (std.px._Node**)((nint)node + 4);
    }

    internal static std.px._Node** GetPaletteNodeRightLink(std.px._Node* node)
    {
        return (std.px._Node**)((nint)node + 8);
    }

    /// <summary>
    /// The callback arrives as a 32-bit integer and is turned into an IntPtr and then a delegate,
    /// which fits only where function pointers are 4 bytes. The model passed to the delegate comes
    /// from the handle slot at offset 8 of the provider.
    /// </summary>
    internal static void InvokeGetChartModelCallback(LDC_ChartModelProvider* provider, int getChartModelCallback)
    {
        var handler = (i2.Notebook.Internal.GetChartModelHandler)Marshal.GetDelegateForFunctionPointer((IntPtr)getChartModelCallback, typeof(i2.Notebook.Internal.GetChartModelHandler));
        if (handler != null)
        {
            handler.Invoke((i2.Notebook.Internal.Models.IChartModel)GetModelHandleTarget((xj*)((nint)provider + 8)));
        }
    }

    /// <summary>
    /// Reads the model from the handle slot at offset 4 of the provider, not offset 8 as
    /// InvokeGetChartModelCallback does, and passes the change set to OnChartChanged.
    /// </summary>
    internal static void NotifyChartChanged(LDC_ChartModelProvider* provider, IChartChangeSet* chartChangeSet)
    {
        GetModelHandleTargetCopy((xj*)((nint)provider + 4)).OnChartChanged(chartChangeSet);
    }

    /// <summary>
    /// Creates a normal GCHandle with no target and stores its raw value in the slot.
    /// SetModelHandleTarget fills it later. A normal handle keeps its target alive, so the
    /// ChartModel is not collected while native code holds the slot.
    /// </summary>
    [DebuggerStepThrough]
    internal static xj* AllocateModelHandle(xj* handleSlot)
    {
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *(void**)handleSlot = handle.ToPointer();
        return handleSlot;
    }

    /// <summary>
    /// Frees the handle and nulls the slot. Converting a zero IntPtr back to a GCHandle throws, so
    /// the Get and Set methods must not run on this slot after Free unless it is allocated again.
    /// </summary>
    [DebuggerStepThrough]
    internal static void FreeModelHandle(xj* handleSlot)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        handle.Free();
        *(void**)handleSlot = null;
    }

    /// <summary>
    /// Required order: AllocateModelHandle, then this, then GetModelHandleTarget as often as
    /// needed, then FreeModelHandle. The host-handle methods further down follow the same order.
    /// </summary>
    [DebuggerStepThrough]
    internal static xj* SetModelHandleTarget(xj* handleSlot, ChartModel target)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        handle.Target = target;
        return handleSlot;
    }

    /// <summary>
    /// Returns null if no target has been set yet. A target of another type makes the ChartModel
    /// cast throw.
    /// </summary>
    internal static ChartModel GetModelHandleTarget(xj* handleSlot)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        return (ChartModel)handle.Target;
    }

    internal static ChartModel GetModelHandleTargetCopy(xj* handleSlot)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        return (ChartModel)handle.Target;
    }

    /// <summary>
    /// Places the 12-byte provider into a block from AllocateMemory and builds it with dou. The
    /// result is null when allocation fails, and the block is freed if dou throws.
    /// </summary>
    internal static IChartModelProvider* CreateChartModelProvider(LCI_Chart* chart)
    {
        LDC_ChartModelProvider* block = (LDC_ChartModelProvider*)AllocateMemory(12u);
        bool constructed = false;
        LDC_ChartModelProvider* provider;
        try
        {
            provider = block != null ? dou(block, chart) : null;
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)block);
            }
        }
        return (IChartModelProvider*)provider;
    }

    /// <summary>
    /// A null provider is allowed and ignored. Otherwise dox runs on the provider before its memory
    /// is released.
    /// </summary>
    internal static void DestroyChartModelProvider(IChartModelProvider* provider)
    {
        if (provider != null)
        {
            dox((LDC_ChartModelProvider*)provider);
            delete((void*)provider);
        }
    }

    /// <summary>
    /// Bit 0 of flags decides whether the memory is released after dox runs. The pointer is
    /// returned in both cases, matching DestroyBstrData.
    /// </summary>
    internal static void* DeleteChartModelProvider(LDC_ChartModelProvider* provider, uint flags)
    {
        dox(provider);
        if ((flags & 1u) != 0u)
        {
            delete((void*)provider);
        }
        return (void*)provider;
    }

    /// <summary>
    /// True whenever __native_dllmain_reason is anything other than uint.MaxValue.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNativeDllMainNotUnloading()
    {
        return __native_dllmain_reason != uint.MaxValue;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNativeDllMainProcessAttach()
    {
        return __native_dllmain_reason == 1u;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNativeDllMainProcessDetach()
    {
        return __native_dllmain_reason == 0u;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNativeVcclritNotUnloading()
    {
        return __native_vcclrit_reason != uint.MaxValue;
    }

    /// <summary>
    /// Reading the three tests in order: a dllmain reason of uint.MaxValue gives true; otherwise
    /// any vcclrit reason other than uint.MaxValue gives true; otherwise the result is true only
    /// when the dllmain reason is neither 1 nor 0. For example, reason 1 with vcclrit at
    /// uint.MaxValue gives false, and reason 2 gives true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNativeRuntimeActive()
    {
        if (!IsNativeDllMainNotUnloading())
        {
            return true;
        }
        if (IsNativeVcclritNotUnloading())
        {
            return true;
        }
        return !IsNativeDllMainProcessAttach() && !IsNativeDllMainProcessDetach();
    }

    /// <summary>
    /// Ignores cookie, keeps a boxed constant alive and always returns 0.
    /// </summary>
    internal static int KeepCookieAlive(void* cookie)
    {
        GC.KeepAlive(int.MaxValue);
        return 0;
    }

    /// <summary>
    /// True in two cases: duw() holds while bsa is clear, or dux() holds while bsc is clear and the
    /// native startup state is still __uninitialized.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool ShouldRunExitCallbacks()
    {
        return (duw() && !bsa) || (dux() && !bsc && __native_startup_state == __enative_startup_state.__uninitialized);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsAppDomainUnloadFlagSet()
    {
        return bsb;
    }

    internal static void ResetUnloadHandlersActive()
    {
        UnloadHandlersActive = 0;
    }

    internal static void ResetUnloadGate()
    {
        UnloadGate = 0;
    }

    internal static void ResetExitRegistered()
    {
        ExitRegistered = false;
    }

    internal static void ResetDefaultDomainProgress()
    {
        DefaultDomainProgress = b.Progress.State.Uninitialized;
    }

    internal static void ResetRegistrationProgress()
    {
        RegistrationProgress = b.Progress.State.Uninitialized;
    }

    internal static void ResetUnloadEventProgress()
    {
        UnloadEventProgress = b.Progress.State.Uninitialized;
    }

    internal static void ResetStartupProgress()
    {
        StartupProgress = b.Progress.State.Uninitialized;
    }

    /// <summary>
    /// Stores the failure message in the host handle before calling dva, so any failure report that
    /// reads GetHostHandleMessage names this stage.
    /// </summary>
    internal static void FailDefaultAppDomainInit(b.LanguageSupport* support)
    {
        SetHostHandleMessage((zw*)support, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
        dva();
    }

    /// <summary>
    /// The stage message is stored before registration so that, if RegisterUnloadHandler throws,
    /// the message LoadNativeModule logs names the unload-event step.
    /// </summary>
    [DebuggerStepThrough]
    internal static void RegisterUnloadEvents(b.LanguageSupport* support)
    {
        SetHostHandleMessage((zw*)support, "The C++ module failed to load during registration for the unload events.\n");
        RegisterUnloadHandler(new EventHandler(OnAppDomainUnload));
    }

    internal static void RunAppExitCallback()
    {
        _app_exit_callback();
    }

    /// <summary>
    /// Order matters: the exit callback runs first, and then bsa is cleared. _cexit runs only when
    /// bsl is set, after which the startup state returns to __uninitialized and bsl is cleared so
    /// _cexit cannot run twice. bsc is cleared last. Always returns 0.
    /// </summary>
    internal static int RunExitCleanup(void* cookie)
    {
        _exit_callback();
        bsa = false;
        if (bsl)
        {
            _cexit();
            __native_startup_state = __enative_startup_state.__uninitialized;
            bsl = false;
        }
        bsc = false;
        return 0;
    }

    [PrePrepareMethod]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    internal static void OnAppDomainUnload(object source, EventArgs arguments)
    {
        // Interlocked.Exchange lets only the first call through: it sees 0 and leaves 1 behind, so
        // later or concurrent calls skip the body. Nothing here reopens the gate; only
        // ResetUnloadGate sets it back to 0.
        if (UnloadHandlersActive != 0 && Interlocked.Exchange(ref UnloadGate, 1) == 0)
        {
            // The decrement happens before the callback, so whether this was the last count is
            // settled first. For example, with bsd at 1 the decrement reaches 0 and dvr runs after
            // the callback; with bsd at 2 it does not.
            bool lastReference = Interlocked.Decrement(ref bsd) == 0;
            _app_exit_callback();
            if (lastReference)
            {
                dvr();
            }
        }
    }

    /// <summary>
    /// Undoes the count taken by LoadNativeModule and runs the exit callback, the same steps as
    /// OnAppDomainUnload but without the gate. Any new failure is attached to innerException
    /// through AddExceptionInner instead of escaping. innerException may be null when the load
    /// failure was not an Exception.
    /// </summary>
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [DebuggerStepThrough]
    internal static void HandleUnloadFailure(b.LanguageSupport* support, Exception innerException)
    {
        try
        {
            bool lastReference = Interlocked.Decrement(ref bsd) == 0;
            RunAppExitCallback();
            if (lastReference)
            {
                dvr();
            }
        }
        catch (Exception failure)
        {
            AddExceptionInner(innerException, failure);
        }
        catch
        {
            // Catches thrown values that are not Exception objects. With no object to attach, null
            // is passed as the inner failure.
            AddExceptionInner(innerException, null);
        }
    }

    /// <summary>
    /// Records the first stage message, counts this load and then calls dvo. On any failure, the
    /// count is undone if it was taken, the last stored stage message is logged with the exception,
    /// and the original exception is rethrown.
    /// </summary>
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [DebuggerStepThrough]
    internal static void LoadNativeModule(b.LanguageSupport* support)
    {
        bool counted = false;
        RuntimeHelpers.PrepareConstrainedRegions();
        try
        {
            SetHostHandleMessage((zw*)support, "The C++ module failed to load.\n");
            RuntimeHelpers.PrepareConstrainedRegions();
            // The increment and the flag sit in the finally of an empty try inside a constrained
            // region. That way they cannot be split by an asynchronous abort, and counted is true
            // exactly when bsd was raised, which the catch blocks rely on to avoid undoing a count
            // that was never taken.
            try
            {
            }
            finally
            {
                Interlocked.Increment(ref bsd);
                counted = true;
            }
            dvo(support);
        }
        catch (Exception failure)
        {
            if (counted)
            {
                HandleUnloadFailure(support, failure);
            }
            // The logged text is whatever message was stored last. Stages that call
            // SetHostHandleMessage before their work, such as RegisterUnloadEvents, therefore show
            // where loading stopped.
            LogErrorWithException(GetHostHandleMessage((zw*)support), failure);
            throw;
        }
        catch
        {
            if (counted)
            {
                HandleUnloadFailure(support, null);
            }
            LogErrorWithException(GetHostHandleMessage((zw*)support), null);
            throw;
        }
    }

    /// <summary>
    /// Gives the support object a fresh empty host handle. SetHostHandleMessage and
    /// GetHostHandleMessage need it to exist first, and ReleaseManagedHost frees it.
    /// </summary>
    internal static b.LanguageSupport* CreateManagedHost(b.LanguageSupport* support)
    {
        AllocateHostHandle((zw*)support);
        return support;
    }

    internal static void ReleaseManagedHost(b.LanguageSupport* support)
    {
        FreeHostHandle((zw*)support);
    }

    /// <summary>
    /// Same pattern as AllocateModelHandle: a normal GCHandle with no target, whose raw value is
    /// stored in the slot.
    /// </summary>
    [DebuggerStepThrough]
    internal static zw* AllocateHostHandle(zw* handleSlot)
    {
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *(void**)handleSlot = handle.ToPointer();
        return handleSlot;
    }

    [DebuggerStepThrough]
    internal static void FreeHostHandle(zw* handleSlot)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        handle.Free();
        *(void**)handleSlot = null;
    }

    [DebuggerStepThrough]
    internal static zw* SetHostHandleMessage(zw* handleSlot, string message)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        handle.Target = message;
        return handleSlot;
    }

    /// <summary>
    /// Returns null if no message has been stored yet.
    /// </summary>
    internal static string GetHostHandleMessage(zw* handleSlot)
    {
        IntPtr pointer = new IntPtr(*(void**)handleSlot);
        GCHandle handle = (GCHandle)pointer;
        return (string)handle.Target;
    }

    internal static void RegisterAppDomainAtExit()
    {
        _atexit_m_appdomain((delegate*<void>)(&dwh));
    }

    /// <summary>
    /// Gives dwc one chance to set things up and then checks dwd again. The result is false if dwd
    /// still fails after dwc has run.
    /// </summary>
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool EnsureAtExitInitialized()
    {
        if (!dwd())
        {
            dwc();
        }
        return dwd();
    }

    /// <summary>
    /// Allocates 128 bytes for the exit list, enough for 32 slots at 4 bytes each, and stores the
    /// start in encoded form. The end pointer starts equal to the start, meaning no entries, and
    /// the capacity is recorded as 32. Returns 1 on success and 0 when EnsureAtExitInitialized
    /// fails.
    /// </summary>
    [DebuggerStepThrough]
    internal static int _initatexit_m()
    {
        int result = 0;
        if (EnsureAtExitInitialized())
        {
            IntPtr block = Marshal.AllocHGlobal(128);
            bss = (delegate*<void>*)_encode_pointer(block.ToPointer());
            bst = bss;
            bsr = 32u;
            result = 1;
        }
        return result;
    }

    /// <summary>
    /// Sets up the app-domain list the same way as _initatexit_m: 128 bytes, 32 slots, end equal to
    /// begin. Unlike _initatexit_m, it returns 1 even when EnsureAtExitInitialized fails and no
    /// list is created.
    /// </summary>
    [DebuggerStepThrough]
    internal static int _initatexit_app_domain()
    {
        if (EnsureAtExitInitialized())
        {
            IntPtr block = Marshal.AllocHGlobal(128);
            __onexitbegin_app_domain = (delegate*<void>*)_encode_pointer(block.ToPointer());
            __onexitend_app_domain = __onexitbegin_app_domain;
            __exit_list_size_app_domain = 32u;
        }
        return 1;
    }

    /// <summary>
    /// Zeroes the holder's first field before dwp runs, so dwp always starts from an empty holder.
    /// </summary>
    [DebuggerStepThrough]
    internal static void SetManagedValue(b.ManagedValueHolder* holder, object value)
    {
        *(int*)holder = 0;
        dwp(holder, value);
    }

    /// <summary>
    /// Returns the GCHandle stored in the holder, boxed as a ValueType, rather than the handle's
    /// target. An empty holder gives null.
    /// </summary>
    [DebuggerStepThrough]
    internal static ValueType GetManagedValue(b.ManagedValueHolder* holder)
    {
        void* handle = *(void**)holder;
        if (handle != null)
        {
            IntPtr pointer = new IntPtr(handle);
            return GCHandle.FromIntPtr(pointer);
        }
        return null;
    }

    [DebuggerStepThrough]
    internal static ModuleHandle GetThisModuleHandle()
    {
        return typeof(b.ThisModule).Module.ModuleHandle;
    }

    /// <summary>
    /// The input is a metadata method token carried in a function-pointer type. It is cast to an
    /// int, resolved to a method in this module and turned into that method's callable entry point.
    /// </summary>
    [DebuggerStepThrough]
    internal static delegate*<void*> ResolveMethodFunctionPointer(delegate*<void*> methodToken)
    {
        ModuleHandle module = GetThisModuleHandle();
        RuntimeMethodHandle method = module.ResolveMethodHandle((int)(void*)methodToken);
        IntPtr functionPointer = method.GetFunctionPointer();
        return (delegate*<void*>)functionPointer.ToPointer();
    }
}
