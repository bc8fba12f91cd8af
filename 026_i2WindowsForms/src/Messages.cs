namespace i2.Windows.Forms
{
	/// <summary>
	/// Window message numbers the controls handle in WndProc.
	/// </summary>
	internal sealed class Messages
	{
		public const int WM_PAINT = 0x000F;
		public const int WM_ERASEBKGND = 0x0014;

		private Messages()
		{
		}
	}

	internal sealed class Conversions
	{
		private Conversions()
		{
		}

		/// <summary>
		/// Packs two 16-bit values into a message parameter, the low word first.
		/// </summary>
		public static int MakeLong(int low, int high)
		{
			return (high << 16) | (low & 0xffff);
		}
	}
}
