/*
 * Lets a property grid edit a flags enum value through a drop-down checked list. Each nonzero enum
 * member becomes a row, pre-checked from the current value. When the drop-down closes, the checked
 * members are ORed into a new value of the property's type. If the context, instance, provider or
 * editor service is missing, the value is returned unchanged.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;

namespace i2.Windows.Forms.Design
{
	public class FlaggedEnumEditor : UITypeEditor
	{
		#region Public constructors

		public FlaggedEnumEditor()
		{
		}

		#endregion

		#region public override methods
		
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object valueToEdit)
		{
			//1. Exit out if there was not enough info
			if (context == null || context.Instance == null || provider == null)
			{
				return valueToEdit;
			}
			
			m_editor = provider.GetService(typeof(System.Windows.Forms.Design.IWindowsFormsEditorService)) as System.Windows.Forms.Design.IWindowsFormsEditorService;
			
			if (m_editor == null)
			{
				return valueToEdit;
			}
			
			int result = 0;

			//2. Create our editor.
			IDisposable dispResources = null;
			try 
			{
				System.Windows.Forms.CheckedListBox lst = new System.Windows.Forms.CheckedListBox();
				dispResources = lst;

				// Values and members are compared as ints; e.g. value 5 with members A=1, B=2,
				// C=4, AC=5 checks A, C and AC but not B.
				int value = (int)Convert.ChangeType(valueToEdit, typeof(int));					
				string[] names = Enum.GetNames(context.PropertyDescriptor.PropertyType);

				lst.BorderStyle = System.Windows.Forms.BorderStyle.None;
				lst.CheckOnClick = true;
				lst.BeginUpdate();
				
				for(int i = 0; i < names.Length; i++)
				{
					object o = Enum.Parse(context.PropertyDescriptor.PropertyType, names[i]);
					int flag = (int)Convert.ChangeType(o, typeof(int));

					if (flag != 0) //zero based names are not flagged enums...
					{
						// A name covering several bits shows as checked only when all of its bits
						// are set.
						bool flagged = (value & flag) == flag;

						lst.Items.Add(o, flagged);
					}
				}

				lst.EndUpdate();

				// DropDownControl returns only once the drop-down closes, so the loop below reads
				// the user's final checks.
				m_editor.DropDownControl(lst);
				for(int i = 0; i < lst.CheckedItems.Count; i++)
				{
					int flag = (int)Convert.ChangeType(lst.CheckedItems[i], typeof(int));
					result |= flag;
				}
			}
			finally
			{
				if (dispResources != null)
				{
					dispResources.Dispose();
				}
			}
			// Since result starts at 0, bits of the old value that match no listed member are not
			// kept.
			return Enum.ToObject(context.PropertyDescriptor.PropertyType, result);
		}
		
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if (context == null || context.Instance == null)
			{
				return base.GetEditStyle(context);
			}
			return UITypeEditorEditStyle.DropDown;
		}
		
		#endregion

		private System.Windows.Forms.Design.IWindowsFormsEditorService m_editor = null; //stores the edit service valid during EditValue
	}
}
