/*
 * Converts colours between the int form used by colour properties such as LNCircleStyle.BackColour
 * and text. ConvertColourToString returns a BSTR for an int, ConvertStringToColour turns text back
 * into an int, and KnownColours gives the known colours as a CStringCollection.
 */
namespace Interop.cyriRo
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The same interface (same GUID) as Interop.i2NotebookConnector.LNColourLookup, which
    /// references this assembly; LNApplication.ColourLookup needs it here.
    /// </summary>
    [ComImport]
    [Guid("29C44FE5-28D6-4C95-8DEF-A666763F5B70")]
    [TypeLibType((short)4288)]
    public interface LNColourLookup : II2_Dispatch
    {
        /// <summary>
        /// Redeclared with new so the base member keeps its slot in this interface's layout.
        /// </summary>
        [DispId(1610743808)]
        new int GetpThis { [TypeLibFunc((short)65), DispId(1610743808), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1610809344)]
        CStringCollection KnownColours { [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809345)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ConvertColourToString([In] int Colour);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809346)]
        int ConvertStringToColour([MarshalAs(UnmanagedType.BStr), In] string Text);
    }
}
