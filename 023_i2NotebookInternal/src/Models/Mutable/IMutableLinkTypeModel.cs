/*
 * Internal writable link type: a mutable type plus a line colour.
 */
using System.Drawing;

namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutableLinkTypeModel : IMutableTypeModel
    {
        Color LinkColour { get; set; }
    }
}
