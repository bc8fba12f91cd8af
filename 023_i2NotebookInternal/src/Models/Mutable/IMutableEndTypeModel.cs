namespace i2.Notebook.Internal.Models.Mutable
{
    /// <summary>
    /// An end type adds nothing writable to the members shared by all types.
    /// </summary>
    interface IMutableEndTypeModel : IMutableTypeModel
    {
    }
}
