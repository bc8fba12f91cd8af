/*
 * Represents a list view item that carries an image, either directly or through an
 * IRenderableAsImage provider. Changing either one asks the owning ListView to redraw just that
 * item. Every ordinary constructor sets ImageIndex to 0 and may preset the image or provider.
 * Custom serialization writes a single Image entry, taken from the image or else from the
 * provider, and reads it back into Image.
 */
using System;
using System.Runtime.Serialization;
using System.Windows.Forms;
using System.Drawing;
using System.Security.Permissions;
using i2.Notebook.Internal;

namespace i2.Notebook.Support
{
	public class ListViewImageItem : ListViewItem
	{
		public Image Image
		{
			get
			{
				return mImage;
			}
			set
			{
				mImage = value;
				// An item not yet added to a ListView has no index to redraw, so the redraw is
				// skipped.
				if (ListView != null)
					ListView.RedrawItems(Index, Index, true);
			}
		}

		public IRenderableAsImage ImageProvider
		{
			get
			{
				return mImageProvider;
			}
			set
			{
				mImageProvider = value;
				if (ListView != null)
					ListView.RedrawItems(Index, Index, true);
			}
		}
		#region Constructors
		public ListViewImageItem():
			base()
		{
			CommonConstruction();
		}

		/// <summary>
		/// Used when deserializing; CommonConstruction is not run on this path.
		/// </summary>
		protected ListViewImageItem(
			SerializationInfo info, StreamingContext context):
			base(info, context)
		{
			// Deserialize any addition data
			Deserialize( info, context );
		}

		public ListViewImageItem(
			string text): 
			base(text)
		{
			CommonConstruction();
		}

		public ListViewImageItem(
			string[] items): 
			base(items)
		{
			CommonConstruction();
		}

		public ListViewImageItem(
			ListViewGroup group): 
			base(group)
		{
			CommonConstruction();
		}

		public ListViewImageItem(
			string[] items,
			Image image
			): 
			base(items)
		{
			CommonConstruction();
			mImage = image;
		}

		public ListViewImageItem(
			string[] items,
			IRenderableAsImage imageProvider
			): 
			base(items)
		{
			CommonConstruction();
			mImageProvider = imageProvider;
		}

		/// <summary>
		/// The -1 image index passed to the base is replaced by 0 in CommonConstruction.
		/// </summary>
		public ListViewImageItem(
			ListViewSubItem[] subItems,
			Image image): 
			base(subItems, -1)
		{
			CommonConstruction();
			mImage = image;
		}

		public ListViewImageItem(
			ListViewSubItem[] subItems,
			IRenderableAsImage imageProvider): 
			base(subItems, -1)
		{
			CommonConstruction();
			mImageProvider = imageProvider;
		}

		public ListViewImageItem(
			string text,
			Image image): 
			base(text)
		{
			CommonConstruction();
			mImage = image;
		}

		public ListViewImageItem(
			string text,
			IRenderableAsImage imageProvider): 
			base(text)
		{
			CommonConstruction();
			mImageProvider = imageProvider;
		}

		public ListViewImageItem(
			string text,
			ListViewGroup group): 
			base(text, group)
		{
			CommonConstruction();
		}

		public ListViewImageItem(
			string[] items,
			ListViewGroup group): 
			base(items, group)
		{
			CommonConstruction();
		}

		public ListViewImageItem(
			ListViewSubItem[] subItems,
			Image image,
			ListViewGroup group): 
			base(subItems, -1, group)
		{
			CommonConstruction();
			mImage = image;
		}

		public ListViewImageItem(
			ListViewSubItem[] subItems,
			IRenderableAsImage imageProvider,
			ListViewGroup group): 
			base(subItems, -1, group)
		{
			CommonConstruction();
			mImageProvider = imageProvider;
		}

		public ListViewImageItem(
			string text,
			Image image,
			ListViewGroup group): 
			base(text, group)
		{
			CommonConstruction();
			mImage = image;
		}

		public ListViewImageItem(
			string text,
			IRenderableAsImage imageProvider,
			ListViewGroup group): 
			base(text, group)
		{
			CommonConstruction();
			mImageProvider = imageProvider;
		}		
		#endregion

		#region Custom Construction
		private void CommonConstruction()
		{
			ImageIndex = 0;
		}
		#endregion
		
		#region Custom Persistence 

		[SecurityPermission(SecurityAction.Demand, Flags=
			SecurityPermissionFlag.SerializationFormatter)]
		[SecurityPermission(SecurityAction.InheritanceDemand, Flags=
			SecurityPermissionFlag.SerializationFormatter)]
		protected override void Serialize(
			SerializationInfo info, StreamingContext context)
		{
			// Serialize the base class
			base.Serialize( info, context );

			// Add any custom data...
			if (Image != null)
			{
				// A directly set image wins over the provider. Only the provider's current Image
				// is stored, not the provider itself, so after a round trip the item has a plain
				// Image and no provider.
				info.AddValue("Image", Image, typeof(Image));
			}
			else if (ImageProvider != null)
			{
				info.AddValue("Image", ImageProvider.Image, typeof(Image));
			}
		}

		protected override void Deserialize(
			SerializationInfo info, StreamingContext context)
		{
			// Deserialize the base class
			base.Deserialize(info, context);

			// Loop through the properties and get the Image property
			SerializationEntry entry;
			SerializationInfoEnumerator infoEnum = info.GetEnumerator();
			System.Drawing.Image image;
			// Serialize writes the entry only when an image or provider existed. The entries are
			// therefore scanned for it, because fetching it directly would throw when it is
			// absent.
			while(infoEnum.MoveNext()) 
			{
				entry = infoEnum.Current;
				switch(entry.Name)
				{
					case "Image":
						image = (Image)info.GetValue("Image", typeof(Image));
						// Goes through the property setter, so if the item already belongs to a
						// ListView it is redrawn.
						Image = image;
						break;
				}
			}
		}
		#endregion


		#region Private members

		private Image mImage;
		private IRenderableAsImage mImageProvider;
		#endregion
	}
}
