namespace i2.Windows.Forms
{
  /// <summary>
  /// Values skip 1 and 2, so integer casts must use only these.
  /// </summary>
  public enum StringEllipsis
  {
    None      = 0,
    Character = 3,
    Word      = 4,
    Path      = 5,
    // The name the importer form uses for Character trimming, which ends in an ellipsis.
    EndEllipsis = Character
  }
}
