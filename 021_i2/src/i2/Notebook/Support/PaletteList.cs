/*
 * Keeps a set of named palette items and, for subclasses, finds the entries of a base palette
 * model that no palette has claimed. Items are added and removed by name, duplicate names are
 * rejected, and Items hands out a read-only snapshot. The user palettes and base palette passed to
 * the constructor are stored once and read by the query methods. These methods filter end types,
 * link types, attribute classes and attribute instances. Subclasses raise PaletteGroupChanged
 * through OnPaletteGroupChanged.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.Collections.ObjectModel;

using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Models;

namespace i2.Notebook.Support
{
    public abstract class PaletteList
    {
        /// <summary>
        /// Raised only through OnPaletteGroupChanged; Add, Remove and Clear do not raise it, so
        /// subclasses decide when listeners hear of a change.
        /// </summary>
        public event PaletteListChangedHandler PaletteGroupChanged;
        /// <summary>
        /// Keyed by item name; the key's uniqueness is what lets Add refuse a second item with the
        /// same name.
        /// </summary>
        private Dictionary<String, PaletteItem> mItems;
        private PaletteCollection mUserPalettes;
        private PaletteModel mBasePalette;

        /// <summary>
        /// Only included for 8.0.1 compatibility, do not use
        /// </summary>
        [Obsolete("Only included for 8.0.1 compatibility, do not use")]
        public PaletteList(PaletteCollection userPalettes, PaletteModel basePalette, ImageListManager imageListManager)
            : this(userPalettes, basePalette)
        {
            // The two-argument constructor has already run through this(...), so the item
            // dictionary and palettes are set before the image manager is stored.
            this.mImageManager = imageListManager;
        }

        /// <summary>
        /// Only included for 8.0.1 compatibility, do not use
        /// </summary>
        [Obsolete("Only included for 8.0.1 compatibility, do not use")]
        protected ImageListManager ImageManager
        {
            get { return this.mImageManager; }
        }
        [Obsolete("Only included for 8.0.1 compatibility, do not use")]
        private ImageListManager mImageManager;

        /// <summary>
        /// Neither argument is checked, so a null base palette only shows up later, as a
        /// NullReferenceException from the GetNonPalette methods.
        /// </summary>
        public PaletteList(PaletteCollection userPalettes, PaletteModel basePalette)
        {
            mItems = new Dictionary<String, PaletteItem>();
            mUserPalettes = userPalettes;
            mBasePalette = basePalette;
        }

        protected void OnPaletteGroupChanged()
        {
            // Copying the delegate to a local before the null test keeps a handler that
            // unsubscribes between the test and the call from leaving a null delegate to invoke.
            PaletteListChangedHandler handler = PaletteGroupChanged;
            if (handler != null)
            {
                handler(this);
            }
        }

        /// <summary>
        /// Returns true only when the name was new; for an existing name the stored item and its
        /// image are kept and the new image is dropped. A null name throws from
        /// Dictionary.ContainsKey.
        /// </summary>
        public bool Add(String name, Image image)
        {
            bool retVal = false;
            if (!mItems.ContainsKey(name))
            {
                mItems.Add(name, new PaletteItem(name, image));
                retVal = true;
            }
            return retVal;
        }

        /// <summary>
        /// Returns false, and changes nothing, when no item is stored under the name.
        /// </summary>
        public bool Remove(String name)
        {
            bool retVal = false;
            if (mItems.ContainsKey(name))
            {
                mItems.Remove(name);
                retVal = true;
            }
            return retVal;
        }

        public void Clear()
        {
            if (mItems.Count > 0)
            {
                mItems.Clear();
            }
        }

        public ReadOnlyCollection<PaletteItem> Items
        {
            get
            {
                // Copies into a fresh array, so later Add or Remove calls do not change a
                // collection already handed out; the order is whatever Dictionary enumeration
                // gives, not insertion order.
                PaletteItem[] items = new PaletteItem[mItems.Count];
                mItems.Values.CopyTo(items, 0);
                return new ReadOnlyCollection<PaletteItem>(items);
            }
        }

        protected PaletteCollection UserPalettes
        {
            get
            {
                return mUserPalettes;
            }
        }

        protected PaletteModel BasePalette
        {
            get
            {
                return mBasePalette;
            }
        }

        /// <summary>
        /// Keeps the base palette's end types whose Palettes count is zero, that is, those assigned
        /// to no palette; a new list is built on every call.
        /// </summary>
        protected List<EndTypeModel> GetNonPaletteEndTypeModels()
        {
            List<EndTypeModel> list = new List<EndTypeModel>();
            mBasePalette.EndTypes.ForEach(delegate(EndTypeModel item)
            {
                if (item.Palettes.Count == 0)
                {
                    list.Add(item);
                }
            });
            return list;
        }

        protected List<LinkTypeModel> GetNonPaletteLinkTypeModels()
        {
            List<LinkTypeModel> list = new List<LinkTypeModel>();
            mBasePalette.LinkTypes.ForEach(delegate(LinkTypeModel item)
            {
                if (item.Palettes.Count == 0)
                {
                    list.Add(item);
                }
            });
            return list;
        }

        /// <summary>
        /// Unlike the end and link type versions, a class also has to be Creatable to be listed.
        /// </summary>
        protected List<AttributeClassModel> GetNonPaletteAttributeClasses()
        {
            List<AttributeClassModel> list = new List<AttributeClassModel>();
            mBasePalette.AttributeClasses.ForEach(delegate(AttributeClassModel item)
            {
                if (item.Creatable && (item.Palettes.Count == 0))
                {
                    list.Add(item);
                }
            });
            return list;
        }

        /// <summary>
        /// Works in two passes: it first gathers the distinct DisplayText of every attribute
        /// instance in every user palette, then keeps the base instances whose class is Creatable
        /// and whose DisplayText is not in that set. Matching is by text, not identity: if a user
        /// palette holds an instance shown as "Red", every base instance shown as "Red" is left
        /// out.
        /// </summary>
        protected List<AttributeInstanceModel> GetNonPaletteAttributeInstances()
        {
            List<String> userPaletteInstances = new List<string>();
            this.UserPalettes.ForEach(delegate(PaletteModel palette)
            {
                palette.AttributeInstances.ForEach(delegate(AttributeInstanceModel inst)
                {
                    // The Contains test keeps the gathered names free of duplicates; it is a
                    // linear search over the list.
                    if (!userPaletteInstances.Contains(inst.DisplayText))
                    {
                        userPaletteInstances.Add(inst.DisplayText);
                    }
                });
            });
            List<AttributeInstanceModel> list = new List<AttributeInstanceModel>();
            mBasePalette.AttributeInstances.ForEach(delegate(AttributeInstanceModel item)
            {
                if (item.AttributeClass.Creatable && !userPaletteInstances.Contains(item.DisplayText))
                {
                    list.Add(item);
                }
            });
            return list;
        }


    }
}
