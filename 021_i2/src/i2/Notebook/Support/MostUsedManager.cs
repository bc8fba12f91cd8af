/*
 * Keeps named groups of most-used entries, each held by a MostUsedGroup, and turns every change
 * inside a group into a GroupChanged event carrying that group's name. Groups are created on first
 * use by Add, GetMostUsedItems or Deserialize, and each gets the EventGroupChanged handler, which
 * maps the sending group back to its key. Serialize flattens all groups into three strings: group
 * keys, per-group item counts and one flat list of encoded items. Deserialize rebuilds the groups
 * from them in the same order, so the counts must line up with the keys.
 */
namespace i2.Notebook.Support
{
    public class MostUsedManager
    {
        /// <summary>
        /// Cap used by AddRange: only the last 20 names of an array are added.
        /// </summary>
        private const int ListLimit = 20;
        private const string MostUsedGroupKeys = "MostUsedGroupKeys";
        private const string MostUsedGroupValuesCount = "MostUsedGroupValuesCount";
        private const string MostUsedGroupValues = "MostUsedGroupValues";

        public event GroupChangedHandler GroupChanged;

        /// <summary>
        /// Group key to group, compared with the default string comparer, so keys are
        /// case-sensitive.
        /// </summary>
        private System.Collections.Generic.Dictionary<string, MostUsedGroup> mItems;

        public MostUsedManager()
        {
            mItems = new System.Collections.Generic.Dictionary<string, MostUsedGroup>();
        }

        /// <summary>
        /// Chains to the default constructor first so mItems exists before Deserialize clears and
        /// refills it.
        /// </summary>
        public MostUsedManager(System.Runtime.Serialization.SerializationInfo info)
            : this()
        {
            Deserialize(info);
        }

        #region OnGroupChanged
        /// <summary>
        /// GroupChanged invocator.
        /// </summary>
        private void OnGroupChanged(string group)
        {
            if (GroupChanged != null)
                GroupChanged(this, group);
        }
        #endregion

        #region Methods

        /// <summary>
        /// Creates the group and wires its change event when the key is new, then passes the name
        /// to the group's own Add.
        /// </summary>
        public void Add(string group, string name)
        {
            if (mItems.ContainsKey(group) == false)
            {
                MostUsedGroup item = new MostUsedGroup();

                // add handler
                item.GroupChanged += new System.EventHandler(EventGroupChanged);

                mItems.Add(group, item);
            }
            mItems[group].Add(name);
        }

        /// <summary>
        /// Adds only the tail of names, at most ListLimit entries, in array order. With 25 names
        /// counterStart is 25 - 20 = 5, so indices 5 to 24 are added. With 8 names it is Max(0,
        /// -12) = 0 and all are added. An empty array adds nothing and creates no group.
        /// </summary>
        public void AddRange(string group, string[] names)
        {
            int counter = names.Length;
            int counterStart = System.Math.Max(0, names.Length - ListLimit);
            for (int i = counterStart; i < counter; i++)
            {
                Add(group, names[i]);
            }
        }

        /// <summary>
        /// Finds which group raised the event by comparing each stored group with the sender
        /// through Equals, and raises GroupChanged with the first matching key; a sender not in
        /// mItems raises nothing.
        /// </summary>
        private void EventGroupChanged(object sender, System.EventArgs e)
        {
            foreach (System.Collections.Generic.KeyValuePair<string, MostUsedGroup> pair in mItems)
            {
                if (pair.Value.Equals(sender))
                {
                    OnGroupChanged(pair.Key);
                    break;
                }
            }
        }

        /// <summary>
        /// Returns a snapshot of the group's entry names in the order the group's Items collection
        /// gives them. Asking for an unknown group creates it empty, so the result is empty and the
        /// new group stays stored.
        /// </summary>
        public System.Collections.ObjectModel.ReadOnlyCollection<string> GetMostUsedItems(string group)
        {
            // if group does not exist, create it
            if (mItems.ContainsKey(group) == false)
            {
                MostUsedGroup newGroup = new MostUsedGroup();
                newGroup.GroupChanged += new System.EventHandler(EventGroupChanged);
                mItems.Add(group, newGroup);
            }
            System.Collections.ObjectModel.ReadOnlyCollection<MostUsedItem> items = mItems[group].Items;
            string[] names = new string[items.Count];
            for (int i = 0; i < names.Length; i++)
            {
                names[i] = items[i].Name;
            }
            return new System.Collections.ObjectModel.ReadOnlyCollection<string>(names);
        }

        /// <summary>
        /// Takes the first Math.Min(count, limit) names of the full list: with 30 names and limit
        /// 10 the first 10 come back, with 4 names all 4, and a zero or negative limit gives an
        /// empty collection.
        /// </summary>
        public System.Collections.ObjectModel.ReadOnlyCollection<string> GetMostUsedItems(string group, int limit)
        {
            System.Collections.ObjectModel.ReadOnlyCollection<string> names = GetMostUsedItems(group);
            System.Collections.Generic.List<string> newnames = new System.Collections.Generic.List<string>();
            for (int i = 0; i < System.Math.Min(names.Count, limit); i++)
            {
                newnames.Add(names[i]);
            }
            return new System.Collections.ObjectModel.ReadOnlyCollection<string>(newnames);
        }
        #endregion

        #region Serialization

        /// <summary>
        /// Rebuilds mItems from the three strings written by Serialize. Each entry is split on '¦'
        /// into name, use count and last-used time, and the time is parsed with the invariant
        /// culture to match how Serialize formats it. A name repeated within one group makes
        /// Dictionary.Add throw.
        /// </summary>
        public virtual void Deserialize(System.Runtime.Serialization.SerializationInfo info)
        {
            // clear all items
            mItems.Clear();

            string[] keys = SerializationHelpers.DecodeStringArray((string)info.GetValue(MostUsedGroupKeys, typeof(string)));
            int[] counts = SerializationHelpers.DecodeIntArray((string)info.GetValue(MostUsedGroupValuesCount, typeof(string)));
            string[] items = SerializationHelpers.DecodeStringArray((string)info.GetValue(MostUsedGroupValues, typeof(string)));
            // Running index into items across all groups: with keys [a, b] and counts [2, 1],
            // entries 0 and 1 go to a and entry 2 to b.
            int count = 0;
            for (int i = 0; i < keys.Length; i++)
            {
                System.Collections.Generic.Dictionary<string, MostUsedItem> list = new System.Collections.Generic.Dictionary<string, MostUsedItem>();

                for (int j = 0; j < counts[i]; j++)
                {
                    string[] values = items[count].Split('¦');
                    MostUsedItem item = new MostUsedItem(values[0], int.Parse(values[1]),
                        System.DateTime.Parse(values[2], System.Globalization.CultureInfo.InvariantCulture));
                    list.Add(item.Name, item);
                    count++;
                }

                MostUsedGroup group = new MostUsedGroup();
                // The rebuilt dictionary is set on the group directly instead of going through
                // Add.
                group.ItemsInternal = list;

                // add handler
                group.GroupChanged += new System.EventHandler(EventGroupChanged);

                mItems.Add(keys[i], group);
            }
        }

        /// <summary>
        /// Writes three parallel values. Keys are taken in the dictionary's enumeration order, and
        /// keyCounts[i] holds the item count of keys[i]. All items of all groups are appended in
        /// that same group order, each as name¦count¦last-used formatted with the invariant
        /// culture. Deserialize relies on this ordering to split the flat list again.
        /// </summary>
        public virtual void Serialize(System.Runtime.Serialization.SerializationInfo info)
        {
            string[] keys = new string[mItems.Keys.Count];
            mItems.Keys.CopyTo(keys, 0);
            int[] keyCounts = new int[keys.Length];
            System.Collections.Generic.List<string> items = new System.Collections.Generic.List<string>();

            for (int i = 0; i < keys.Length; i++)
            {
                System.Collections.Generic.Dictionary<string, MostUsedItem> list = mItems[keys[i]].ItemsInternal;
                keyCounts[i] = list.Count;

                foreach (MostUsedItem item in list.Values)
                {
                    items.Add(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}¦{1}¦{2}", item.Name, item.UsedCount, item.LastUsed));
                }
            }
            info.AddValue(MostUsedGroupKeys, SerializationHelpers.EncodeStringArray(keys), typeof(string));
            info.AddValue(MostUsedGroupValuesCount, SerializationHelpers.EncodeIntArray(keyCounts), typeof(string));
            info.AddValue(MostUsedGroupValues, SerializationHelpers.EncodeStringArray(items.ToArray()), typeof(string));
        }
        #endregion
    }
}
