using System;

namespace i2.Notebook.Xml
{
	/// <summary>
	/// Values start at 1, so a default-initialised field of this type (0) holds no named member.
	/// </summary>
	public enum LegendArrangement
	{
        /// <summary>
        /// The legend tends to be as tall as possible
        /// </summary>
        Tall = 1,

        /// <summary>
        /// The legend tends to be as square as possible
        /// </summary>
        Square = 2,

        /// <summary>
        /// The legend tends to be as wide as possible
        /// </summary>
        Wide = 3,
	}
	public enum LegendHorizontalAlignment
	{
        /// <summary>
        /// The legend is horizontally aligned to the left
        /// </summary>
        Left = 1,

        /// <summary>
        /// The legend is located at a free position
        /// </summary>
        Free = 2,

        /// <summary>
        /// The legend is horizontally aligned to the right
        /// </summary>
        Right = 3,
	}
	/// <summary>
	/// Unlike the layout enums, this one starts at 0, so a default value reads as Text.
	/// </summary>
	public enum LegendItemType
	{
		Text = 0,

		Attribute = 1,

		Icon = 2,

		Line = 3,

		Font = 4,

		Link = 5,
		
		TimeZone = 6,

		/// <summary>
		/// A separator between entries; no XML text gives it, and the importer adds no such entry.
		/// </summary>
		lcType_Separator = 7,
	}
	/// <summary>
	/// Uses the same numbering as the horizontal alignment: 1 is the near edge, 2 is free, 3 is the
	/// far edge.
	/// </summary>
	public enum LegendVerticalAlignment
	{
        /// <summary>
        /// The legend is vertically aligned to the top
        /// </summary>
        Top = 1,

        /// <summary>
        /// The legend is located at a free position
        /// </summary>
        Free = 2,

        /// <summary>
        /// The legend is vertically aligned to the bottom
        /// </summary>
        Bottom = 3,
	}
}
