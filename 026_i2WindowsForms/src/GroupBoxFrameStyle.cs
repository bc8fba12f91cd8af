/*
 * Frame styles for a group box: the system frame, or a header only.
 */
namespace i2.Windows.Forms
{
  public enum GroupBoxFrameStyle
  {
	  System,
    HeaderOnly
  }
}
