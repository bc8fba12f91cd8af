/*
 * Validation modes for a combo box; only None is defined.
 */
namespace i2.Windows.Forms
{
  public enum ComboBoxValidationMode
  {
    None
  }
}
