/*
 * Tests BindingListView<Ship> over a ShipList by setting its Sort and Filter strings and comparing
 * the visible names in order, and by following AddNew, EndNew, CancelNew and ListChanged. Each
 * test builds a fresh copy of the same five ships, so every expected order can be traced against
 * that data.
 */
using System;
using System.ComponentModel;
using System.Linq;
using CslaC;
using Xunit;

namespace CsTests
{
    public class Ship
    {
        public string Name { get; set; }
        public DateTime Start { get; set; }
        public int Rank { get; set; }
    }

    public class ShipList : BindingList<Ship>
    {
        /// <summary>
        /// Counted so the AddNew test can check that the view's AddNew goes through this list's
        /// AddNewCore exactly once.
        /// </summary>
        public int AddNewCoreCalls;

        protected override object AddNewCore()
        {
            AddNewCoreCalls++;
            Ship ship = new Ship { Name = "new" };
            Add(ship);
            return ship;
        }
    }

    public class BindingListViewTests
    {
        static readonly DateTime Day = new DateTime(2020, 5, 1);

        static ShipList Ships()
        {
            ShipList list = new ShipList();
            list.Add(new Ship { Name = "Delta", Start = Day.AddHours(2), Rank = 1 });
            list.Add(new Ship { Name = "Alpha", Start = Day, Rank = 1 });
            list.Add(new Ship { Name = "beta", Start = Day, Rank = 2 });
            list.Add(new Ship { Name = null, Start = Day, Rank = 2 });
            list.Add(new Ship { Name = "Alfa", Start = Day.AddHours(1), Rank = 3 });
            return list;
        }

        static string[] Names(BindingListView<Ship> view)
        {
            // Null names show as "(null)" so the expected arrays can name that ship.
            return view.Select(s => s.Name ?? "(null)").ToArray();
        }

        [Fact]
        public void SortUsesEveryKeyInTurnWithNullsFirst()
        {
            BindingListView<Ship> view = new BindingListView<Ship>(Ships());
            // Trace: the three ships at Day come first. Among them Rank 2 (null, beta) comes
            // before Rank 1 (Alpha), and the Rank 2 tie falls to Name ASC with null first. Then
            // come Alfa at one hour and Delta at two.
            view.Sort = "Start ASC, Rank DESC, Name ASC";
            Assert.Equal(new[] { "(null)", "beta", "Alpha", "Alfa", "Delta" }, Names(view));
        }

        [Fact]
        public void FilterKeepsItemsEqualOnEveryClause()
        {
            BindingListView<Ship> view = new BindingListView<Ship>(Ships());
            view.Sort = "Name ASC";
            // Only beta and the null-named ship have Rank 2, and only beta has that name. The
            // "and" here is lower case.
            view.Filter = "Rank=2 and Name='beta'";
            Assert.Equal(new[] { "beta" }, Names(view));
            view.Filter = "Name=null";
            Assert.Equal(new[] { "(null)" }, Names(view));
        }

        [Fact]
        public void FilterWildcardMatchesStartIgnoringCase()
        {
            BindingListView<Ship> view = new BindingListView<Ship>(Ships());
            // With no Sort, matches keep source order, Alpha (index 1) before Alfa (index 4), and
            // 'al' matches their capital A.
            view.Filter = "Name='al*'";
            Assert.Equal(new[] { "Alpha", "Alfa" }, Names(view));

            // Other characters are matched as themselves.
            ShipList list = Ships();
            list.Add(new Ship { Name = "Alfa (2)", Start = Day, Rank = 1 });
            view = new BindingListView<Ship>(list);
            view.Filter = "Name='alfa (*'";
            Assert.Equal(new[] { "Alfa (2)" }, Names(view));
        }

        [Fact]
        public void MalformedFilterThrowsAndKeepsTheView()
        {
            BindingListView<Ship> view = new BindingListView<Ship>(Ships());
            view.Filter = "Rank=1";
            // The failed assignment leaves both the filter text and the filtered items as they
            // were: Delta and Alpha, in source order.
            Assert.Throws<ArgumentException>(() => view.Filter = "Rank=1 AND Name");
            Assert.Equal("Rank=1", view.Filter);
            Assert.Equal(new[] { "Delta", "Alpha" }, Names(view));
        }

        [Fact]
        public void NewItemStaysLastUntilEndNewPutsItInSortedPlaceAndCancelNewRemovesIt()
        {
            ShipList list = Ships();
            BindingListView<Ship> view = new BindingListView<Ship>(list);
            view.Sort = "Name DESC";
            view.Filter = "Rank=1";
            int movedTo = -1;
            view.ListChanged += (s, e) => { if (e.ListChangedType == ListChangedType.ItemMoved) movedTo = e.NewIndex; };
            Ship added = view.AddNew();
            Assert.Equal(1, list.AddNewCoreCalls);
            added.Name = "Bravo";
            // Before EndNew the new item stays last, whatever its name.
            Assert.Same(added, view[view.Count - 1]);
            ((ICancelAddNew)view).EndNew(view.Count - 1);
            // Bravo sorts between Delta and Alpha, so ItemMoved reports NewIndex 1. The new ship
            // keeps Rank 0 from AddNewCore, yet the expected names keep it.
            Assert.Equal(new[] { "Delta", "Bravo", "Alpha" }, Names(view));
            Assert.Equal(1, movedTo);

            Ship cancelled = view.AddNew();
            ((ICancelAddNew)view).CancelNew(view.Count - 1);
            // CancelNew removes the item from the source list as well.
            Assert.DoesNotContain(cancelled, list);
            Assert.Equal(new[] { "Delta", "Bravo", "Alpha" }, Names(view));
        }

        [Fact]
        public void RemovingFromTheSourceKeepsTheOtherItemsInPlace()
        {
            ShipList list = Ships();
            BindingListView<Ship> view = new BindingListView<Ship>(list);
            view.Sort = "Name ASC";
            int deletedAt = -1;
            view.ListChanged += (s, e) => { if (e.ListChangedType == ListChangedType.ItemDeleted) deletedAt = e.NewIndex; };
            // Sorted, the view was (null), Alfa, Alpha, beta, Delta. Source index 1 is Alpha,
            // which sits at view index 2, and that view index is what ItemDeleted reports.
            list.RemoveAt(1);
            Assert.Equal(2, deletedAt);
            Assert.Equal(new[] { "(null)", "Alfa", "beta", "Delta" }, Names(view));
        }
    }
}
