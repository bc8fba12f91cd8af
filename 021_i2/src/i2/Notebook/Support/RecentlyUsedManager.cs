/*
 * Keeps named groups of recently used strings in mItems, creating a group on first use and passing
 * on each group's change notice as one GroupChanged event that carries the group name. Lookups
 * create an empty group rather than fail on an unknown name. Serialize flattens all groups into
 * three encoded strings, and Deserialize rebuilds them from the same three entries, so both must
 * agree on keys and ordering.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Runtime.Serialization;

namespace i2.Notebook.Support
{
  public class RecentlyUsedManager
  {
    /// <summary>
    /// Entry names shared by Serialize and Deserialize.
    /// </summary>
    private const String RecentGroupKeys =  "RecentGroupKeys";
    private const String RecentGroupValuesCount = "RecentGroupValuesCount";
    private const String RecentGroupValues = "RecentGroupValues";
    public event GroupChangedHandler GroupChanged;
    private Dictionary<String, RecentlyUsedGroup> mItems;

    #region Constructors

    public RecentlyUsedManager()
    {
      mItems = new Dictionary<String, RecentlyUsedGroup>();
    }

    /// <summary>
    /// Chains to the default constructor so mItems exists before Deserialize clears it.
    /// </summary>
    public RecentlyUsedManager(SerializationInfo info) 
      : this()
    {
      Deserialize(info);
    }
    #endregion

    #region Methods

    /// <summary>
    /// A missing group is created and subscribed even when item is null or empty, and the lookup
    /// methods rely on this to make an empty group.
    /// </summary>
    public void Add(String group, String item)
    {
      if (!mItems.ContainsKey(group))
      {
        RecentlyUsedGroup newGroup = new RecentlyUsedGroup();
        newGroup.GroupChanged += new System.EventHandler(EventGroupChanged);
        mItems.Add(group, newGroup);
      }

      if (!String.IsNullOrEmpty(item))
      {
        RecentlyUsedGroup destGroup = mItems[group];
        destGroup.Add(item);
      }
    }

    #region Event handling

    /// <summary>
    /// The sender is the group object, so its name is found by a linear search over the values; an
    /// unknown sender raises nothing.
    /// </summary>
    private void EventGroupChanged(Object sender, EventArgs e)
    {
      foreach (KeyValuePair<String, RecentlyUsedGroup> pair in mItems)
      {
        if (pair.Value.Equals(sender))
        {
          OnGroupChanged(pair.Key);
          break;
        }
      }
    }

    private void OnGroupChanged(String group)
    {
      // The local copy keeps a subscriber removed between the null check and the call from causing
      // a null invocation.
      GroupChangedHandler handler = GroupChanged;
      if (handler != null)
        handler(this, group);
    }

    #endregion

    public ReadOnlyCollection<String> GetRecentlyUsedItems(String group)
    {
      if (!mItems.ContainsKey(group))
        Add(group,String.Empty);

      return mItems[group].Items;
    }

    /// <summary>
    /// Copies at most limit items from the front: 5 items with limit 3 give items 0 to 2, and a
    /// limit of zero or less gives an empty collection.
    /// </summary>
    public ReadOnlyCollection<String> GetRecentlyUsedItems(String group, int limit)
    {
      if (!mItems.ContainsKey(group))
        Add(group, String.Empty);

      ReadOnlyCollection<String> inputCollection = mItems[group].Items;
      List<String> result = new List<String>();
      for (int i = 0; i < Math.Min(inputCollection.Count, limit); i++)
      {
        result.Add(inputCollection[i]);
      }

      return new ReadOnlyCollection<String>(result);
    }

    #region Serialization

    public virtual void Deserialize(SerializationInfo info)
    {
      mItems.Clear();
       
      String[] keys = SerializationHelpers.DecodeStringArray((String)info.GetValue(RecentlyUsedManager.RecentGroupKeys, typeof(String)));
      int[] counts = SerializationHelpers.DecodeIntArray((String)info.GetValue(RecentlyUsedManager.RecentGroupValuesCount, typeof(String)));
      String[] values = SerializationHelpers.DecodeStringArray((String)info.GetValue(RecentlyUsedManager.RecentGroupValues, typeof(String)));
        
      // Values are one flat array; counts[i] consecutive values belong to keys[i] and are taken
      // through the running dataIndex, so the counts must not sum past values.Length.
      int dataIndex = 0;
      for (int i = 0; i < keys.Length; i++)
      {
        RecentlyUsedGroup newGroup = new RecentlyUsedGroup();
        for (int j = 0; j < counts[i]; j++)
        {
          newGroup.Add(values[dataIndex]);
          dataIndex++;
        }
        // Subscribing only after the items are added keeps the load itself from raising
        // GroupChanged.
        newGroup.GroupChanged += new EventHandler(EventGroupChanged);
        mItems.Add(keys[i], newGroup);
      }
    }

    public virtual void Serialize(SerializationInfo info)
    {
      String[] keys = new String[mItems.Keys.Count];
      mItems.Keys.CopyTo(keys, 0);
      int[] counts = new int[keys.Length];
      List<String> values = new List<String>();
      for (int i = 0; i < keys.Length; i++)
      {
        ReadOnlyCollection<String> groupValues = mItems[keys[i]].Items;
        counts[i] = groupValues.Count;
        // Each group's items are written from last to first.
        for (int j = groupValues.Count - 1; j >= 0; j--)
        {
          values.Add(groupValues[j]);
        }
      }
      info.AddValue(RecentlyUsedManager.RecentGroupKeys, SerializationHelpers.EncodeStringArray(keys),typeof(String));
      info.AddValue(RecentlyUsedManager.RecentGroupValuesCount, SerializationHelpers.EncodeIntArray(counts),typeof(String));
      info.AddValue(RecentlyUsedManager.RecentGroupValues, SerializationHelpers.EncodeStringArray(values.ToArray()),typeof(String));
    }

    #endregion
    #endregion
  }

}
