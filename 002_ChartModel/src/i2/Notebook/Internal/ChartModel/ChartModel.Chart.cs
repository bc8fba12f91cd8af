using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Runtime.InteropServices;

using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models.Mutable;
using Interop.cyriRo;

namespace i2.Notebook.Internal.ChartModel
{
	/// <summary>
	/// The half of the chart model that reads the chart engine's objects: the base palette (every
	/// end type, link type and attribute class of the chart), the user palettes, the ends, the
	/// links and the attribute values on them.
	/// </summary>
	internal partial class ChartModel
	{
		[Flags]
		internal enum ChartChanges
		{
			TimeZoneChanged = 1,
			ImagesChanged = 2,
			PalettesChanged = 4
		}

		private static readonly Type[] AttributeValueTypes = { typeof(bool), typeof(double), typeof(string), typeof(DateTime) };

		private LNChart m_chart;
		private EndCollection m_endItems;
		private LinkCollection m_linkItems;
		private AttributeInstanceCollection m_attributeInstances;
		private PaletteCollection m_palettes;
		private PaletteModel m_basePalette;
		private ChartImageService m_chartImageService;
		private ChartImageProvider m_chartImageProvider;
		private ConcreteAnalysisAttributes m_analysisAttributes;
		private int m_timeZoneId;

		/// <summary>
		/// The chart objects the models stand for, each held by one weak handle whose address is
		/// the model's id (TypeId, ClassId, PaletteId) and unsafe reference, as the native object's
		/// address was. Chart items are keyed by their chart Id instead.
		/// </summary>
		private readonly Dictionary<object, GCHandle> m_references = new Dictionary<object, GCHandle>();
		private int m_lastInstanceId;

		/// <summary>
		/// Fills the model from the chart; the palettes first, as items refer to their types.
		/// </summary>
		internal void Load()
		{
			m_timeZoneId = TimeZoneIdOf(m_chart.TimeZone);

			IMutablePaletteModel basePalette = m_basePalette;
			foreach (LNEntityType entityType in m_chart.EntityTypes)
			{
				EndTypeModel endType = new EndTypeModel(this, Reference(entityType));
				((IMutableTypeModel)endType).Name = entityType.Name;
				((IUnsafeInterface)endType).UnsafeReference = endType.TypeId;
				basePalette.EndTypes.Add(endType);
			}
			foreach (LNLinkType linkType in m_chart.LinkTypes)
			{
				LinkTypeModel model = new LinkTypeModel(this, Reference(linkType));
				((IMutableLinkTypeModel)model).Name = linkType.Name;
				((IMutableLinkTypeModel)model).LinkColour = ColorTranslator.FromWin32(((LNLinkType2)linkType).Colour);
				((IUnsafeInterface)model).UnsafeReference = model.TypeId;
				basePalette.LinkTypes.Add(model);
			}
			foreach (LNAttributeClass attributeClass in m_chart.AttributeClasses)
			{
				AttributeClassModel model = new AttributeClassModel(this, Reference(attributeClass));
				IMutableAttributeClassModel mutable = model;
				mutable.Name = attributeClass.Name;
				mutable.Creatable = attributeClass.UserCanAdd;
				mutable.ValueType = AttributeValueTypes[(int)attributeClass.Type];
				((IUnsafeInterface)model).UnsafeReference = model.ClassId;
				basePalette.AttributeClasses.Add(model);
			}
			// Filling the empty collection in the chart's order is a reorder from nothing.
			ReorderUserPalettes();

			foreach (LNEnd end in m_chart.get_Ends(ChartItemSelectionMask.ChartItemsAll, 0))
			{
				EndModel model;
				if ((end.ItemType & ChartItemTypeMask.ChartItemEntity) == ChartItemTypeMask.ChartItemEntity)
				{
					LNEntity entity = (LNEntity)end;
					model = new EntityModel(this, new IntPtr(end.Id));
					((IMutableEntityModel)model).Identity = entity.Identity;
					SetType(model, m_basePalette.EndTypes, entity.Style.Type);
				}
				else
				{
					model = new EndModel(this, new IntPtr(end.Id));
				}
				LoadItem(end, model);
				((IMutableKeyedCollection<IntPtr, EndModel>)m_endItems).Add(model);
			}

			foreach (LNLink link in m_chart.get_Links(ChartItemSelectionMask.ChartItemsAll, 0))
			{
				LinkModel model = new LinkModel(this, new IntPtr(link.Id));
				IMutableLinkModel mutable = model;
				mutable.EndA = m_endItems[new IntPtr(link.End1.Id)];
				mutable.EndB = m_endItems[new IntPtr(link.End2.Id)];
				// The arrow styles None, OnHead (at End2), OnTail (at End1) and OnBoth have the
				// values of the directions None, AToB, BToA and Both.
				mutable.Direction = (LinkDirection)(int)link.Style.ArrowStyle;
				mutable.CornerCount = link.CornerCount;
				SetType(model, m_basePalette.LinkTypes, link.Style.Type);
				LoadItem(link, model);
				mutable.EndA.Links.Add(model);
				if (model.EndB != model.EndA)
				{
					mutable.EndB.Links.Add(model);
				}
				((IMutableKeyedCollection<IntPtr, LinkModel>)m_linkItems).Add(model);
			}
		}

		private void LoadItem(LNChartItem item, ChartItemModel model)
		{
			IMutableChartItemModel mutable = model;
			mutable.Label = item.Label;
			mutable.DateTime = item.DateTime;
			mutable.DateTimeStatus = (item.DateSet ? DateTimeStatus.DateValid : DateTimeStatus.None) |
				(item.TimeSet ? DateTimeStatus.TimeValid : DateTimeStatus.None);
			mutable.TimeZoneId = TimeZoneIdOf(item.TimeZone);
			mutable.IsShown = item.Shown;
			mutable.IsVisible = item.Visible;
			mutable.IsBackground = item.Style.Background;
			mutable.IsSelected = item.Selected;
			mutable.IsOrdered = item.Ordered;
			mutable.Description = item.Description;
			mutable.DescriptionOfDateTime = item.DateTimeDescription;
			mutable.SourceReference = item.SourceReference;
			mutable.SourceType = item.SourceType;
			mutable.GradeOne = GradeText(m_chart.GradeOne, item.GradeOneIndex);
			mutable.GradeTwo = GradeText(m_chart.GradeTwo, item.GradeTwoIndex);
			mutable.GradeThree = GradeText(m_chart.GradeThree, item.GradeThreeIndex);
			mutable.Representation = RepresentationOf(item.ItemType);

			for (int index = 0; index < item.AttributeCount; index++)
			{
				LNAttributeClass attributeClass = item.get_Attributes(index);
				AttributeClassModel classModel = m_basePalette.AttributeClasses[Reference(attributeClass)];
				AttributeInstanceModel instance = new AttributeInstanceModel(this, new IntPtr(++m_lastInstanceId));
				IMutableAttributeInstanceModel mutableInstance = instance;
				mutableInstance.AttributeClass = classModel;
				mutableInstance.Value = item.get_AttributeValue(attributeClass);
				mutableInstance.DisplayText = Convert.ToString(instance.Value, CultureInfo.CurrentCulture);
				mutableInstance.ChartItem = model;
				mutable.AttributeInstances.Add(instance);
				((IMutableAttributeClassModel)classModel).AttributeInstances.Add(instance);
				((IMutableKeyedCollection<IntPtr, AttributeInstanceModel>)m_attributeInstances).Add(instance);
			}
		}

		/// <summary>
		/// An item of a type is listed by its type; an item the chart gives no type keeps none.
		/// </summary>
		private void SetType<TType>(ChartItemModel item, KeyedCollection<IntPtr, TType> types, object chartType) where TType : TypeModel
		{
			if (chartType != null)
			{
				TypeModel type = types[Reference(chartType)];
				((IMutableChartItemModel)item).Type = type;
				((IMutableTypeModel)type).ChartItems.Add(item);
			}
		}

		private static int TimeZoneIdOf(LNTimeZone timeZone)
		{
			return timeZone != null ? timeZone.Id : 0;
		}

		/// <summary>
		/// A grade index points into the chart's list of grade texts; outside it there is no grade.
		/// </summary>
		private static string GradeText(LNStringCollection grades, int index)
		{
			return index >= 0 && index < grades.Count ? grades.get_GetItem(index) : null;
		}

		private static Representation RepresentationOf(ChartItemTypeMask itemType)
		{
			switch (itemType)
			{
				case ChartItemTypeMask.ChartItemBox: return Representation.Box;
				case ChartItemTypeMask.ChartItemCircle: return Representation.Circle;
				case ChartItemTypeMask.ChartItemEvent: return Representation.EventFrame;
				case ChartItemTypeMask.ChartItemLabel: return Representation.Label;
				case ChartItemTypeMask.ChartItemLink: return Representation.Link;
				case ChartItemTypeMask.ChartItemOLE: return Representation.OleItem;
				case ChartItemTypeMask.ChartItemTextBlock: return Representation.TextBlock;
				case ChartItemTypeMask.ChartItemTheme: return Representation.ThemeLine;
				default: return Representation.Icon;
			}
		}

		/// <summary>
		/// Puts the user palettes in the chart's order. The collection is cleared and filled again
		/// inside a reorder batch, so listeners hear one change listing every palette; palettes
		/// already known keep their models, new ones are read from the chart.
		/// </summary>
		private void ReorderUserPalettes()
		{
			Dictionary<IntPtr, PaletteModel> known = new Dictionary<IntPtr, PaletteModel>();
			m_palettes.ForEach(delegate(PaletteModel palette) { known[palette.PaletteId] = palette; });

			IMutablePaletteCollection palettes = m_palettes;
			m_palettes.BeginCollectionReorder();
			palettes.Clear();
			foreach (LNPalette palette in m_chart.Palettes)
			{
				IntPtr paletteId = Reference(palette);
				PaletteModel model;
				if (!known.TryGetValue(paletteId, out model))
				{
					model = LoadPalette(palette, paletteId);
				}
				palettes[paletteId] = model;
			}
			m_palettes.EndCollectionReorder();
		}

		/// <summary>
		/// A user palette holds some of the base palette's types; each type lists the palettes it
		/// is in.
		/// </summary>
		private PaletteModel LoadPalette(LNPalette palette, IntPtr paletteId)
		{
			PaletteModel model = new PaletteModel(this, paletteId);
			IMutablePaletteModel mutable = model;
			foreach (LNEntityTypeEntry entry in palette.EntityTypes)
			{
				EndTypeModel endType = m_basePalette.EndTypes[Reference(entry.Entity)];
				mutable.EndTypes.Add(endType);
				((IMutableTypeModel)endType).Palettes.Add(model);
			}
			foreach (LNLinkTypeEntry entry in palette.LinkTypes)
			{
				LinkTypeModel linkType = m_basePalette.LinkTypes[Reference(entry.LinkType)];
				mutable.LinkTypes.Add(linkType);
				((IMutableTypeModel)linkType).Palettes.Add(model);
			}
			return model;
		}

		/// <summary>
		/// The same chart object always gets the same address while this model lives.
		/// </summary>
		private IntPtr Reference(object chartObject)
		{
			GCHandle handle;
			if (!m_references.TryGetValue(chartObject, out handle))
			{
				handle = GCHandle.Alloc(chartObject, GCHandleType.Weak);
				m_references.Add(chartObject, handle);
			}
			return GCHandle.ToIntPtr(handle);
		}

		private void FreeReferences()
		{
			foreach (GCHandle handle in m_references.Values)
			{
				handle.Free();
			}
			m_references.Clear();
		}
	}
}
