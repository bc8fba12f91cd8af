/*
 * Declares paired begin and end calls that bracket reorders and change batches.
 */
namespace i2.Notebook.Internal.Collections
{
    public interface IBatchedNotification
    {
        void BeginCollectionReorder();
        void EndCollectionReorder();
        void BeginChanges();
        void EndChanges();
    }
}
