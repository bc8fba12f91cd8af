/*
 * Builds one small chart through the chart engine's interop objects, then reads it back through
 * ManagedChartUtilities.GetChartModel and checks the managed model against it. The constructor
 * lays out the shared fixture: two icons, a label, a typed link, a numeric attribute and a user
 * palette. The first test walks ends, links, attribute instances and palettes and their cross
 * references. The other two edit through a transaction's editable models and check that disposing
 * it commits the edits to the chart and the model, while Cancel leaves the chart as it was.
 */
using System;
using System.Linq;
using i2.Notebook;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using Interop.cyriRo;
using Xunit;

public class ChartModelTests
{
    /// <summary>
    /// xUnit constructs the class again for each test, so every test gets a fresh chart and edits
    /// in one test never reach another.
    /// </summary>
    private readonly LNChart chart = new ChartEngine.Application().Charts.Add("");
    private readonly LNIcon anna, van;

    /// <summary>
    /// Anna (a Person, aged 40) owns a van of no type; a label stands apart; the "People" palette
    /// holds the Person type.
    /// </summary>
    public ChartModelTests()
    {
        LNEntityType person = chart.EntityTypes.Add("Person", "Person", 0);
        chart.EntityTypes.Add("Car", "Car", 0);
        LNAttributeClass age = chart.CreateAttributeClass("Age", AttributeType.AttNumber, "", true, true, true);
        chart.Palettes.Add("People").EntityTypes.Add(person);

        LNIconStyle iconStyle = chart.CurrentIconStyle;
        iconStyle.Type = person;
        anna = chart.CreateIcon(iconStyle, 0, 0, "Anna", "A1");
        anna.set_AttributeValue(age, 40.0);
        // The icon style is reused for the van, so its type is cleared here; the check that the
        // van's Type is null depends on this.
        iconStyle.Type = null;
        van = chart.CreateIcon(iconStyle, 100, 0, "Van", "V1");
        // Ends come back in creation order, so this label is the last end, after Anna and the Van.
        chart.CreateLabel(chart.CurrentLabelStyle, 0, 100, "Note");
        LNLinkStyle linkStyle = chart.CurrentLinkStyle;
        linkStyle.Type = chart.LinkTypes.Add("Owns", 0xFF);
        // With an arrow on the head and Anna as the first end, the model reports the link's
        // direction as AToB.
        linkStyle.ArrowStyle = ArrowStyle.ArrowOnHead;
        chart.CreateLink(linkStyle, anna, van, "owns");
    }

    [Fact]
    public void ListsTheChartsEndsLinksPalettesAndAttributes()
    {
        IChartModel model = ManagedChartUtilities.GetChartModel(chart);

        Assert.Equal(new[] { "Anna", "Van", "Note" }, model.Ends.Select(e => e.Label));
        // Ends are keyed by the icon's Id wrapped in an IntPtr; Anna has a type, so her end is an
        // EntityModel.
        EntityModel annaModel = (EntityModel)model.Ends[new IntPtr(anna.Id)];
        EndModel vanModel = model.Ends[new IntPtr(van.Id)];
        Assert.Equal("A1", annaModel.Identity);
        Assert.Equal("Person", annaModel.Type.Name);
        Assert.Null(vanModel.Type);
        Assert.Same(van, ManagedChartUtilities.GetLNEnd(chart, vanModel));
        EndModel note = model.Ends.Last();
        Assert.IsNotType<EntityModel>(note);
        Assert.Equal(Representation.Label, note.Representation);

        LinkModel link = Assert.Single(model.Links);
        Assert.Same(annaModel, link.EndA);
        Assert.Same(vanModel, link.EndB);
        Assert.Equal(LinkDirection.AToB, link.Direction);
        Assert.Equal("Owns", link.Type.Name);
        Assert.Same(link, Assert.Single(vanModel.Links));

        AttributeInstanceModel age = Assert.Single(model.AttributeInstances);
        Assert.Equal(40.0, age.Value);
        Assert.Equal(typeof(double), age.AttributeClass.ValueType);
        Assert.Same(annaModel, age.ChartItem);
        Assert.Same(age, Assert.Single(annaModel.AttributeInstances));

        // The chart palette holds both entity types in the order they were added; Car is in no
        // user palette, so its Palettes list is empty.
        Assert.Equal(new[] { "Person", "Car" }, model.Palette.EndTypes.Select(t => t.Name));
        PaletteModel people = Assert.Single(model.UserPalettes);
        Assert.Same(annaModel.Type, Assert.Single(people.EndTypes));
        Assert.Same(people, Assert.Single(((EndTypeModel)annaModel.Type).Palettes));
        Assert.Empty(model.Palette.EndTypes.Last().Palettes);
    }

    [Fact]
    public void ATransactionCommitsItsEditsToTheChartWhenDisposed()
    {
        IChartModel model = ManagedChartUtilities.GetChartModel(chart);
        EndModel annaModel = model.Ends[new IntPtr(anna.Id)], vanModel = model.Ends[new IntPtr(van.Id)];

        using (IChartModelTransaction transaction = model.CreateTransaction())
        {
            transaction.GetEditableModel(annaModel).Selected = true;
            transaction.GetEditableModel(vanModel).Shown = false;
            // Inside the transaction the chart is still unchanged; the edits reach it only when
            // the transaction is disposed.
            Assert.False(anna.Selected);
        }

        Assert.True(anna.Selected);
        Assert.False(van.Shown);
        Assert.True(annaModel.IsSelected);
        Assert.False(vanModel.IsShown);
    }

    [Fact]
    public void ACancelledTransactionLeavesTheChart()
    {
        IChartModel model = ManagedChartUtilities.GetChartModel(chart);

        using (IChartModelTransaction transaction = model.CreateTransaction())
        {
            transaction.GetEditableModel(model.Ends[new IntPtr(anna.Id)]).Selected = true;
            // Cancel before dispose drops the pending edits, so disposing writes nothing to the
            // chart.
            transaction.Cancel();
        }

        Assert.False(anna.Selected);
    }
}
