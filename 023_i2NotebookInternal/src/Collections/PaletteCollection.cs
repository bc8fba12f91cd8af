/*
 * A collection of palette models keyed by IntPtr whose batching calls cascade. Each
 * IBatchedNotification method first runs the collection's own method of the same name, then the
 * same method on every palette it holds.
 */
using System;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    public sealed class PaletteCollection : NotifyingKeyedCollection<IntPtr, PaletteModel>,
        IMutablePaletteCollection
    {
        #region IBatchedCollection Members

        /// <summary>
        /// End calls use the same order as begin calls, collection first and palettes after, rather
        /// than reversing it.
        /// </summary>
        void IBatchedNotification.BeginCollectionReorder()
        {
            this.BeginCollectionReorder();
            this.ForEach(delegate(PaletteModel paletteModel) { paletteModel.BeginCollectionReorder(); });
        }

        void IBatchedNotification.EndCollectionReorder()
        {
            this.EndCollectionReorder();
            this.ForEach(delegate(PaletteModel paletteModel) { paletteModel.EndCollectionReorder(); });
        }

        void IBatchedNotification.BeginChanges()
        {
            this.BeginChanges();
            this.ForEach(delegate(PaletteModel paletteModel) { paletteModel.BeginChanges(); });
        }

        void IBatchedNotification.EndChanges()
        {
            this.EndChanges();
            this.ForEach(delegate(PaletteModel paletteModel) { paletteModel.EndChanges(); });
        }
        #endregion

    }
}
