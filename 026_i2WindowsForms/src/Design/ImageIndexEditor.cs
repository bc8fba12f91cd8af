/*
 * Gives a property grid a drop-down for picking an image index. EditValue takes the first
 * ImageList-typed property of the edited object and fills a custom list box with one row per image
 * plus a trailing "(none)" row. It then maps the chosen row back to an index, where -1 means none.
 * The list box draws each row as a framed 20x14 thumbnail followed by its text. PaintValue draws
 * the current image in the grid cell. A mouse-up in the list closes the drop-down through the
 * editor service that EditValue stores in m_editor.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms.Design;

namespace i2.Windows.Forms.Design
{
	#region ListBox
	/// <summary>
	/// A list box that shows a preview of each image for the ImageIndexEditor.
	/// </summary>
	internal class ImageIndexEditorListBox : ListBox
	{
		public ImageIndexEditorListBox()
			: base()
		{
		}

		protected override void OnDrawItem(System.Windows.Forms.DrawItemEventArgs e)
		{
			Rectangle bounds = e.Bounds;
			Graphics g = e.Graphics;
			int index = e.Index;
			
			e.DrawBackground();

			e.DrawFocusRectangle();

			if (index >= 0 && index < this.Items.Count)
			{
                ListBoxItem item = Items[index];	
                                                                      	
				int left = bounds.Left;
				int top = bounds.Top;
				if (this.ImageList != null)
				{
					left +=1;
					// Centres the 14-pixel thumbnail vertically; an 18-pixel row gives an offset
					// of (18 - 14) / 2 = 2.
					top += (bounds.Height - 14) / 2;
					
					// The "(none)" row and indexes past the image count draw only the empty frame.
					if (item.ImageIndex != -1 && item.ImageIndex < this.ImageList.Images.Count)
					{
						this.ImageList.Draw(g, left, top, 20, 14, item.ImageIndex);
					}

					using (Pen pen = new Pen(SystemColors.WindowText))
					{
						g.DrawRectangle(pen, left, top, 19, 13);
					}
					// Text starts 28 pixels right of the thumbnail's left edge, leaving a gap
					// after the 20-pixel frame.
					left += 28;
				}
				
				top = bounds.Top + bounds.Height/2;
				using (StringFormat stringFormat = new StringFormat(StringFormatFlags.NoWrap))
				{
					if (RightToLeft == System.Windows.Forms.RightToLeft.Yes)
					{
						stringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
					}

					stringFormat.Alignment = StringAlignment.Near;
					stringFormat.LineAlignment = StringAlignment.Center;
            
					using(Brush brush = new SolidBrush(e.ForeColor))
					{
						g.DrawString(item.Text, e.Font, brush, left, top, stringFormat);
					}
				}
				
			}
		}
	}
	#endregion

	#region ImageIndexEditor
	public class  ImageIndexEditor : UITypeEditor
	{
		#region Private Fields

		/// <summary>
		/// Set on each EditValue call and read by lst_MouseUp to close the drop-down.
		/// </summary>
		private IWindowsFormsEditorService m_editor;
		
		#endregion
		
		#region Public Constructors

		public ImageIndexEditor()
		{
		}

		#endregion

		#region Public overrides
				
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object valueToEdit)
		{
			//1. Exit out if there was not enough info
			if (context == null || context.Instance == null || provider == null)
			{
				return valueToEdit;
			}
			
			//2. get the editor service
			m_editor = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			if (m_editor == null)
			{
				return valueToEdit;
			}

			//3. Get the current value
			int image = (int)valueToEdit;
			
			//4. Create the UI component.
			IDisposable dispResources = null;
			try 
			{
				ImageIndexEditorListBox lst = new ImageIndexEditorListBox(); //our own derived listbox
				dispResources = lst;
				System.Windows.Forms.ImageList imageList = GetImageListPropertyFromParent(context.Instance); 

				lst.BorderStyle = System.Windows.Forms.BorderStyle.None;
				// Closing on mouse-up lets a single click both select a row and finish editing.
				lst.MouseUp  += new System.Windows.Forms.MouseEventHandler(lst_MouseUp);
				if (imageList != null)
				{
					lst.ImageList = imageList;
				
					lst.BeginUpdate();
					for(int i = 0; i < imageList.Images.Count; i++)
					{
						lst.Items.Add(new ListBoxItem(i.ToString(), i));
					}

					lst.Items.Add(new ListBoxItem("(none)"));

					// With 3 images, rows 0-2 are images and row 3 is "(none)". Value -1 selects
					// row 3, value 2 selects row 2, and values of 3 or more leave nothing
					// selected.
					if (image == -1)
					{
						lst.SelectedIndex = lst.Items.Count - 1;
					}
					else if (image < lst.Items.Count - 1)
					{
						lst.SelectedIndex = image;
					}
				
					lst.EndUpdate();
				}

				//5. display the ui
				m_editor.DropDownControl(lst);

				lst.MouseUp -= new System.Windows.Forms.MouseEventHandler(lst_MouseUp);

				//6. Get the results..
				image = lst.SelectedIndex;
				// With no image list the box is empty, so SelectedIndex and Count - 1 are both -1
				// and the result is -1.
				if(image == lst.Items.Count - 1)	
				{	
					// The last item always indicates none for the image	
					image = -1;
				}			   
			}
			finally
			{
				if (dispResources != null)
				{
					dispResources.Dispose();
				}
			}

			//7. return the results
			return image; 
		   
		}
	
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if (context == null || context.Instance == null)
			{
				return base.GetEditStyle(context);
			}
			return UITypeEditorEditStyle.DropDown;        
		}

	    public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			if (context == null || context.Instance == null)
			{
				return base.GetPaintValueSupported(context);
			}
			// Returning true makes the grid call PaintValue to show a thumbnail beside the value.
			return true;
		}
	
		public override void PaintValue(PaintValueEventArgs e)
		{
			if (e==null || e.Context == null)
			{
				return;
			}

			System.Windows.Forms.ImageList imageList = GetImageListPropertyFromParent(e.Context.Instance);            
            if (imageList != null)
			{
				int imageIndex = (int) e.Value;
				
				// Index -1 and indexes past the image count paint nothing.
				if (imageIndex != -1 && imageIndex < imageList.Images.Count)
				{
					Image image = imageList.Images[(int) e.Value];					
                    // The whole image is scaled into the cell bounds.
                    e.Graphics.DrawImage(image, e.Bounds, 0, 0, image.Width, image.Height,GraphicsUnit.Pixel);
				}
			}									
		}
			

		#endregion

		#region Private Helper methods

		/// <summary>
		/// Returns the value of the first property assignable to ImageList, ignoring later ones. It
		/// returns null when there is no such property or its value is null.
		/// </summary>
		private System.Windows.Forms.ImageList GetImageListPropertyFromParent(object parent)
		{
			PropertyDescriptor foundDescriptor = null;
			
			foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(parent))
			{
				if (typeof(System.Windows.Forms.ImageList).IsAssignableFrom(property.PropertyType))
				{
					foundDescriptor = property;
					break;
				}
			}
			
			if (foundDescriptor != null)
			{
				return (System.Windows.Forms.ImageList)foundDescriptor.GetValue(parent);
			}
			return null;
		}

        private void lst_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (m_editor != null)
			{
				m_editor.CloseDropDown();
			}
		}
		#endregion
	}
	#endregion
}
