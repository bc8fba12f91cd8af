/*
 * A set whose members live in a ListDictionary handed to the DictionarySet base, optionally filled
 * from an existing collection.
 */
namespace Iesi.Collections
{
    [System.Serializable]
    public class ListSet : DictionarySet
    {
        public ListSet()
        {
            InternalDictionary = new System.Collections.Specialized.ListDictionary();   
        }

        public ListSet( System.Collections.ICollection initialValues ) : this()
        {
            AddAll(initialValues);
        }
    }
}
