/*
 * Internal writable views of chart items: a base item with label, type, date and time, visibility,
 * grading, source and semantic fields, then end, entity and link refinements. Only ItemId and the
 * collections are get-only; everything else can be assigned through these views.
 */
using System;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Models.Mutable
{
    interface IMutableChartItemModel
    {
        string Label { get; set; }
        IMutableTypeModel Type { get; set; }
        DateTime DateTime { get; set; }
        DateTimeStatus DateTimeStatus { get; set; }
        Int32 TimeZoneId { get; set; }
        Boolean IsShown { get; set; }
        Boolean IsVisible { get; set; }
        Boolean IsBackground { get; set; }
        Boolean IsSelected { get; set; }
        Boolean IsOrdered { get; set; }
        String Description { get; set; }
        String DescriptionOfDateTime { get; set; }
        String SourceReference { get; set; }
        String SourceType { get; set; }
        String GradeOne { get; set; }
        String GradeTwo { get; set; }
        String GradeThree { get; set; }

        String SemanticTypeName { get; set; }
        Guid SemanticTypeGuid { get; set; }
        
        Representation Representation { get; set; }
        IMutableAttributeInstanceCollection AttributeInstances { get; }
        IntPtr ItemId { get; }
    }
    /// <summary>
    /// An end adds the collection of links attached to it.
    /// </summary>
    interface IMutableEndModel : IMutableChartItemModel
    {
        IMutableChartItemCollection Links { get; }
    }
    /// <summary>
    /// Naming IMutableChartItemModel again adds nothing; it already comes through IMutableEndModel.
    /// </summary>
    interface IMutableEntityModel : IMutableEndModel, IMutableChartItemModel
    {
        String Identity
        {
            get;
            set;
        }
    }
    /// <summary>
    /// A link refers to its ends through the mutable end interface, not through concrete models.
    /// </summary>
    interface IMutableLinkModel : IMutableChartItemModel
    {
        IMutableEndModel EndA { get; set; }
        IMutableEndModel EndB { get; set; }
        LinkDirection Direction { get; set; }
        int CornerCount { get; set; }
    }

}
