/*
 * Paint result bits, where DoDefault is zero and the others combine to 3.
 */
using System;

namespace i2.Windows.Forms
{
	[Flags()]
	public enum ListViewItemPaintResultFlags
	{
		DoDefault = 0,
		SkipDefault = 1,
		RequestPostPaint = 2,
	}
}
