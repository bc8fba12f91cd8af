/*
 * Bit flags that can be combined, with distinct bits 1, 2 and 4.
 */
using System;

namespace i2.Windows.Forms
{
	[Flags()]
	public enum ListViewDisplayInfoFlags
	{
		None			=	0,

		Text			=	0x00000001,
		ImageIndex		=	0x00000002,
		IndentLevel		=	0x00000004,

	} //ListViewDisplayInfoFlags
} //i2.Windows.Forms
