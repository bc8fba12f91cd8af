/*
 * Keyed collection of palette models keyed by PaletteId, handed to attribute classes as their
 * mutable palette collection.
 */
using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// Derives from the plain KeyedCollection rather than the notifying base used by the type and
    /// instance collections.
    /// </summary>
    public sealed class PaletteReferenceCollection :
        KeyedCollection<IntPtr, PaletteModel>,
        IMutablePaletteCollection
    {
        private static readonly KeyedCollection<IntPtr, PaletteModel>.ValueKeyProvider KeyProvider = 
            PaletteReferenceCollection.GetPaletteId;
        private static readonly KeyedCollection<IntPtr, PaletteModel>.ValueKeyProvider ReferenceKeyProvider = 
            PaletteReferenceCollection.GetReferencedPaletteId;
        private static IntPtr GetPaletteId(PaletteModel model)
        {
            return model.PaletteId;
        }
        /// <summary>
        /// Reads the same PaletteId as GetPaletteId, so both providers yield identical keys.
        /// </summary>
        private static IntPtr GetReferencedPaletteId(PaletteModel model)
        {
            return model.PaletteId;
        }

        public PaletteReferenceCollection()
            : base(KeyProvider)
        {
        }

        /// <summary>
        /// Reaches Add through the IMutableKeyedCollection interface view of this collection.
        /// </summary>
        private void AddWrapper(PaletteModel model)
        {
            ((IMutableKeyedCollection<IntPtr, PaletteModel>)this).Add(model);
        }
    }
}
