/*
 * Defines a control's mirrored flag, which MirrorHelper sets on child controls.
 */
namespace i2.Windows.Forms
{
  public interface IMirrorable
  {
    bool Mirrored { get; set; }
  }
}
