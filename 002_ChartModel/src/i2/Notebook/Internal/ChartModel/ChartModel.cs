/*
 * ChartModel wraps one LNChart and exposes its ends, links, attribute instances, user palettes and
 * analysis attributes as model objects. The base palette and a single image service are created in
 * the constructor and passed into the image provider, so palette lookups and images share that
 * state. Chart change flags are turned into PropertyChanged notifications for TimeZoneId and
 * Images, and palette changes lead to the user palettes being reordered. Edits go through
 * transactions from CreateTransaction, and Dispose releases the image provider and the references
 * held by the model.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using AttributeNumberValueCollection=System.Collections.Generic.IDictionary<i2.Notebook.Internal.Models.AnalysisAttributeId, double>;
using AttributeStringValueCollection=System.Collections.Generic.IDictionary<i2.Notebook.Internal.Models.AnalysisAttributeId, string>;
using AttributeDateTimeValueCollection=System.Collections.Generic.IDictionary<i2.Notebook.Internal.Models.AnalysisAttributeId, System.DateTime>;

using i2.Notebook.Internal;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Models.Editable;
using i2.Notebook.Internal.Models.Mutable;
using Interop.cyriRo;

namespace i2.Notebook.Internal.ChartModel
{
	internal partial class ChartModel : IChartModel, IImageServiceProvider, IDisposable
	{
		/// <summary>
		/// The base palette is created before the image provider because the provider is given it,
		/// and the same image service instance backs both the provider and the ImageService
		/// property.
		/// </summary>
		public ChartModel (LNChart chart)
		{
			m_chart = chart;
			m_endItems = new EndCollection();
			m_linkItems = new LinkCollection();
			m_attributeInstances = new AttributeInstanceCollection();
			m_palettes = new PaletteCollection();

			m_basePalette = new PaletteModel (this);

			m_chartImageService = new ChartImageService();
			m_chartImageProvider = new ChartImageProvider (m_basePalette, m_chartImageService);
		}
	
		#region IChartModel

		public virtual PaletteModel Palette
		{
			get { return m_basePalette; }
		}
	
		public virtual EndCollection Ends
		{
			get { return m_endItems; }
		}
	
		public virtual LinkCollection Links
		{
			get { return m_linkItems; }
		}
	
		public virtual AttributeInstanceCollection AttributeInstances
		{
			get { return m_attributeInstances; }
		}
	
		/// <summary>
		/// Built on first access from this model and the chart, then the same instance is returned
		/// on every later call.
		/// </summary>
		public virtual AnalysisAttributeReferenceCollection AnalysisAttributes
		{ 
			get 
			{ 
				if (m_analysisAttributes == null)
				{
					m_analysisAttributes = new ConcreteAnalysisAttributes (this, m_chart);
				}
				return m_analysisAttributes; 
			} 
		}
		public virtual PaletteCollection  UserPalettes
		{
			get { return m_palettes; }
		}

		[Obsolete ("This interface is obsolete. Use the Image properties on relevent Model objects instead.")]
		public virtual ImageProvider Images
		{
			// Normally set by the constructor; it is rebuilt here only if null, again from the
			// base palette and the shared image service.
			get 
			{ 
				if (m_chartImageProvider == null)
				{
					m_chartImageProvider = new ChartImageProvider (m_basePalette, m_chartImageService);
				}
				return m_chartImageProvider; 
			}
		}

		public virtual int TimeZoneId
		{
			get { return m_timeZoneId; }
		}

		public virtual IChartModelTransaction CreateTransaction()
		{
			// Each call returns a new transaction with its own edit records, all on the same chart.
			return new ChartModelTransaction (m_chart);
		}
		#endregion IChartModel

		#region INotifyPropertyChanged

		public virtual event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		/// The sender is passed through unchanged, so the caller chooses the event source; nothing
		/// happens when no handler is attached.
		/// </summary>
		virtual protected void raise_PropertyChanged (object sender, PropertyChangedEventArgs eventArgs)
		{
			if (PropertyChanged != null)
			{
				PropertyChanged (sender, eventArgs);
			}
		}
		#endregion INotifyPropertyChanged

		#region IImageServiceProvider

		virtual protected ImageService ImageService
		{
			get { return m_chartImageService; }
		}

		/// <summary>
		/// The explicit interface member forwards to the protected virtual property, so a subclass
		/// override also changes what the interface returns.
		/// </summary>
		ImageService IImageServiceProvider.ImageService
		{
			get { return ImageService; }
		}

		#endregion

		#region Implementation

		/// <summary>
		/// Each flag is tested on its own, so one call can raise several notifications; for example
		/// TimeZoneChanged together with ImagesChanged raises TimeZoneId and then Images.
		/// </summary>
		private void HandleChartChanges(ChartChanges chartChanges)
		{
			if ((chartChanges & ChartChanges.TimeZoneChanged) != 0)
			{
				PropertyChangedEventArgs eventArgs = new PropertyChangedEventArgs ("TimeZoneId");
				raise_PropertyChanged (this, eventArgs);
			}

			if ((chartChanges & ChartChanges.ImagesChanged) != 0)
			{
				// The image lists are reset before Images is raised, so handlers that read images
				// see the reset lists.
				m_chartImageProvider.ResetImageLists();
				PropertyChangedEventArgs eventArgs = new PropertyChangedEventArgs ("Images");
				raise_PropertyChanged (this, eventArgs);
			}

			if ((chartChanges & ChartChanges.PalettesChanged) != 0)
			{
				ReorderUserPalettes();
			}
		}

		/// <summary>
		/// An id that is not among the user palettes yields the base palette instead of a lookup
		/// failure.
		/// </summary>
		private IMutablePaletteModel GetPalette (IntPtr paletteId)
		{
			if (m_palettes.ContainsKey (paletteId))
			{
				return m_palettes[paletteId];
			}
			else
			{
				return m_basePalette;
			}
		}
		#endregion Implementation

		#region IDisposable

		#region deterministic finalisation support

		protected virtual void Dispose (bool disposing)
		{
			// The image provider and the references to the chart's objects are released; the chart
			// is left as it is.
			if (disposing)
			{
				if (m_chartImageProvider != null)
				{
					m_chartImageProvider.Dispose();
				}
				FreeReferences();
			}
		}
	
		public void Dispose()		
		{
			Dispose (true);
			GC.SuppressFinalize (this);
		}
		
		#endregion deterministic finalisation support

		#endregion IDisposable
	}
}
