/*
 * Exercises the managed model collections directly, with no chart behind them: models are built
 * with a null first argument and one of the keys A, B and C. Tests read through the collections'
 * own views and edit through their IMutable interfaces. They cover lookup, removal and insertion
 * order, the CollectionChanged event for single edits, nested batches and reorders, and the key
 * rules for Add. They also check that a model setter raises PropertyChanged only when the value
 * changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Mutable;
using Xunit;

public class CollectionTests
{
    static readonly IntPtr A = (IntPtr)1, B = (IntPtr)2, C = (IntPtr)3;

    /// <summary>
    /// Subscribes before returning, so the list fills in raise order with every event raised from
    /// then on.
    /// </summary>
    static List<CollectionChangedEventArgs<T>> Record<T>(INotifyCollectionChanged<T> c)
    {
        var events = new List<CollectionChangedEventArgs<T>>();
        c.CollectionChanged += (s, e) => events.Add(e);
        return events;
    }

    [Fact]
    public void PaletteCollectionsAddFindRemoveAndEnumerateInOrder()
    {
        var palette = new PaletteModel(null, A);
        IMutablePaletteModel mutable = palette;
        var b = new EndTypeModel(null, B);
        // EndTypes enumerate in insertion order, so B comes before A whatever the key values.
        mutable.EndTypes.Add(b);
        mutable.EndTypes.Add(new EndTypeModel(null, A));
        mutable.LinkTypes.Add(new LinkTypeModel(null, C));
        mutable.AttributeClasses.Add(new AttributeClassModel(null, C));

        Assert.Same(b, palette.EndTypes[B]);
        Assert.True(palette.EndTypes.ContainsValue(b));
        Assert.Equal(new[] { B, A }, palette.EndTypes.Select(t => t.TypeId));
        var seen = new List<IntPtr>();
        // Collections of different kinds may each hold an item under the same key C without
        // conflict.
        palette.AttributeClasses.ForEach(c => seen.Add(c.ClassId));
        palette.LinkTypes.ForEach(l => seen.Add(l.TypeId));
        Assert.Equal(new[] { C, C }, seen);

        mutable.EndTypes.RemoveKey(B);
        // Removing by key and removing by value both take the item out of the collection.
        mutable.EndTypes.RemoveValue(palette.EndTypes[A]);
        Assert.Equal(0, palette.EndTypes.Count);
        Assert.False(palette.EndTypes.ContainsKey(B));
    }

    [Fact]
    public void EachEditRaisesCollectionChanged()
    {
        var types = new LinkTypeCollection();
        IMutableLinkTypeCollection mutable = types;
        var events = Record(types);
        var a = new LinkTypeModel(null, A);
        var a2 = new LinkTypeModel(null, A);
        mutable.Add(a);
        // Setting the indexer on a key that is already used replaces the item, and a single event
        // names the new item as changed and the old one as removed.
        mutable[A] = a2;
        mutable.Clear();

        Assert.Equal(3, events.Count);
        Assert.Equal(new[] { a }, events[0].ItemsChanged);
        Assert.Equal(new[] { a2 }, events[1].ItemsChanged);
        Assert.Equal(new[] { a }, events[1].ItemsRemoved);
        Assert.Equal(new[] { a2 }, events[2].ItemsRemoved);
    }

    [Fact]
    public void BatchedChangesRaiseOnceWhenTheOutermostBatchEnds()
    {
        var types = new EndTypeCollection();
        IMutableEndTypeCollection mutable = types;
        var events = Record(types);
        var a = new EndTypeModel(null, A);
        var b = new EndTypeModel(null, B);
        // Batches nest: events are held until the outermost EndChanges.
        types.BeginChanges();
        types.BeginChanges();
        mutable.Add(a);
        mutable.Add(b);
        // An item added and then removed within one batch is reported only as removed, while B,
        // which stays, is reported as changed.
        mutable.RemoveKey(A);
        types.EndChanges();
        Assert.Empty(events);
        types.EndChanges();
        // An EndChanges with no open batch left raises no further event, as the single recorded
        // event shows.
        types.EndChanges();

        Assert.Single(events);
        Assert.Equal(new[] { b }, events[0].ItemsChanged);
        Assert.Equal(new[] { a }, events[0].ItemsRemoved);
    }

    [Fact]
    public void ReorderByClearingAndReaddingReportsItemsChangedNotRemoved()
    {
        var types = new EndTypeCollection();
        IMutableEndTypeCollection mutable = types;
        var a = new EndTypeModel(null, A);
        var b = new EndTypeModel(null, B);
        mutable.Add(a);
        mutable.Add(b);
        var events = Record(types);
        // Within a reorder, clearing and re-adding reports the items as changed in their new order
        // and reports nothing removed.
        types.BeginCollectionReorder();
        mutable.Clear();
        mutable.Add(b);
        mutable.Add(a);
        types.EndCollectionReorder();

        Assert.Single(events);
        Assert.Equal(new[] { b, a }, events[0].ItemsChanged);
        Assert.Empty(events[0].ItemsRemoved);
        Assert.Equal(new[] { b, a }, types);
    }

    [Fact]
    public void PaletteCollectionBatchReachesEveryPalettesCollections()
    {
        var palettes = new PaletteCollection();
        IMutablePaletteCollection mutable = palettes;
        var palette = new PaletteModel(null, A);
        mutable[A] = palette;
        var events = Record(palette.AttributeInstances);

        // A batch on the palette collection also holds back events from the collections inside
        // each of its palettes.
        mutable.BeginChanges();
        ((IMutablePaletteModel)palette).AttributeInstances.Add(new AttributeInstanceModel(null, B));
        Assert.Empty(events);
        mutable.EndChanges();
        Assert.Single(events);
    }

    [Fact]
    public void AddNeedsAKeyProviderAndAFreeKey()
    {
        IMutableEndTypeCollection types = new EndTypeCollection();
        types.Add(new EndTypeModel(null, A));
        // A second item under a key that is already taken throws ArgumentException.
        Assert.Throws<ArgumentException>(() => types.Add(new EndTypeModel(null, A)));
        IMutablePaletteCollection palettes = new PaletteCollection();
        // Palettes go in through the indexer, as above; Add on a new PaletteCollection throws
        // InvalidOperationException instead.
        Assert.Throws<InvalidOperationException>(() => palettes.Add(new PaletteModel(null, A)));
    }

    [Fact]
    public void ModelSettersRaisePropertyChangedOnlyOnChange()
    {
        var linkType = new LinkTypeModel(null, A);
        var names = new List<string>();
        linkType.PropertyChanged += (s, e) => names.Add(e.PropertyName);
        IMutableLinkTypeModel mutable = linkType;
        mutable.Name = "Call";
        // Setting the same value again raises nothing, and LinkColour reports its change under the
        // name "Colour".
        mutable.Name = "Call";
        mutable.LinkColour = Color.Red;

        Assert.Equal(new[] { "Name", "Colour" }, names);
        Assert.Equal("Call", linkType.Name);
    }
}
