/*
 * Tests the Iesi set types and two usage-tracking managers through their public behaviour. The set
 * tests run union, intersection, difference and symmetric difference across generic and
 * non-generic implementations, and check the element order of sorted and ordered sets. The usage
 * tests feed names for one group to MostUsedManager and RecentlyUsedManager and compare the ranked
 * lists. Each manager is then written into a SerializationInfo and a new one is rebuilt from it,
 * to show that the same lists come back.
 */
using System.Linq;
using System.Runtime.Serialization;
using Iesi.Collections;
using Iesi.Collections.Generic;
using Xunit;
using NonGeneric = Iesi.Collections;

namespace i2.Notebook.Support.Tests
{
	public class SetTests
	{
		[Fact]
		public void GenericSetsUniteIntersectSubtractAndLeaveTheOperandsAlone()
		{
			ISet<int> a = new HashedSet<int>(new[] { 1, 2, 3 });
			// The operands are different implementations, so the operations are tested across
			// types; the cast picks the constructor that takes a generic collection.
			ISet<int> b = new SortedSet<int>((System.Collections.Generic.ICollection<int>)new[] { 4, 3 });

			// A hashed result has no fixed order, so it is sorted before comparing; the
			// one-element intersection needs no sort.
			Assert.Equal(new[] { 1, 2, 3, 4 }, a.Union(b).OrderBy(i => i));
			Assert.Equal(new[] { 3 }, a.Intersect(b));
			Assert.Equal(new[] { 1, 2 }, a.Minus(b).OrderBy(i => i));
			Assert.Equal(new[] { 1, 2, 4 }, a.ExclusiveOr(b).OrderBy(i => i));
			// After all four operations a still holds its three elements and Add of an existing
			// one returns false, so each operation built a new set.
			Assert.Equal(3, a.Count);
			Assert.False(a.Add(2));
		}

		[Fact]
		public void SortedSetsKeepTheirElementsInComparerOrder()
		{
			// The cast to the non-generic ICollection selects that constructor overload.
			Assert.Equal(new[] { "a", "b", "c" }, new SortedSet<string>((System.Collections.ICollection)new[] { "c", "a", "b" }));
			Assert.Equal(new[] { "c", "b", "a" },
				new SortedSet<string>(new[] { "a", "c", "b" }, System.Collections.Generic.Comparer<string>.Create((x, y) => string.CompareOrdinal(y, x))));
			Assert.Equal(new object[] { 1, 2, 5 }, new NonGeneric.SortedSet(new[] { 5, 1, 2 }).Cast<object>());
		}

		[Fact]
		public void OrderedSetsKeepInsertionOrderAfterARemoval()
		{
			OrderedSet<string> set = new OrderedSet<string>(new[] { "a", "b", "c" });
			// "d" goes to the end rather than into the slot "b" left.
			set.Remove("b");
			set.Add("d");
			Assert.Equal(new[] { "a", "c", "d" }, set);
		}

		[Fact]
		public void NonGenericSetsUniteIntersectAndSubtract()
		{
			NonGeneric.ISet a = new NonGeneric.HashedSet(new[] { "x", "y" });
			NonGeneric.ISet b = new ListSet(new[] { "y", "z" });

			Assert.Equal(new[] { "x", "y", "z" }, a.Union(b).Cast<string>().OrderBy(s => s));
			Assert.Equal(new[] { "y" }, a.Intersect(b).Cast<string>());
			Assert.Equal(new[] { "x" }, a.Minus(b).Cast<string>());
			Assert.True(a.ContainsAll(new[] { "y" }));
			// ListSet already holds "z", so Add reports that nothing was added.
			Assert.False(b.Add("z"));
		}
	}

	public class UsageListTests
	{
		private static SerializationInfo NewInfo()
		{
			// Only the key/value store of the info is used by the managers' Serialize and their
			// constructors, so the type passed here is a placeholder.
			return new SerializationInfo(typeof(object), new FormatterConverter());
		}

		[Fact]
		public void MostUsedRanksByUseThenRecencyAndSurvivesSerialization()
		{
			MostUsedManager manager = new MostUsedManager();
			manager.AddRange("ends", new[] { "Person", "Car", "Person", "Phone" });
			manager.Add("ends", "Car");
			// Counts are now Car 3, Person 2, Phone 1, which gives the ranking checked below.
			manager.Add("ends", "Car");

			Assert.Equal(new[] { "Car", "Person", "Phone" }, manager.GetMostUsedItems("ends"));
			// The count argument keeps only the top entry.
			Assert.Equal(new[] { "Car" }, manager.GetMostUsedItems("ends", 1));

			SerializationInfo info = NewInfo();
			manager.Serialize(info);
			Assert.Equal(new[] { "Car", "Person", "Phone" }, new MostUsedManager(info).GetMostUsedItems("ends"));
		}

		[Fact]
		public void RecentlyUsedPutsTheLatestFirstOnceAndSurvivesSerialization()
		{
			RecentlyUsedManager manager = new RecentlyUsedManager();
			string changed = null;
			manager.GroupChanged += (sender, group) => changed = group;
			// Adding "a" again moves it to the front instead of adding a second entry, giving a,
			// c, b.
			foreach (string name in new[] { "a", "b", "c", "a" })
				manager.Add("links", name);

			// GroupChanged passes the name of the group that changed.
			Assert.Equal("links", changed);
			Assert.Equal(new[] { "a", "c", "b" }, manager.GetRecentlyUsedItems("links"));
			Assert.Equal(new[] { "a", "c" }, manager.GetRecentlyUsedItems("links", 2));

			SerializationInfo info = NewInfo();
			manager.Serialize(info);
			Assert.Equal(new[] { "a", "c", "b" }, new RecentlyUsedManager(info).GetRecentlyUsedItems("links"));
		}
	}
}
