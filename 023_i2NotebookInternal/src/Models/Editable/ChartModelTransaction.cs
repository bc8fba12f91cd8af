/*
 * Transaction contracts: a disposable transaction with Commit and Cancel hands out editable views
 * that toggle Shown and Selected, plus an internal IntPtr holder.
 */
using System;

namespace i2.Notebook.Internal.Models.Editable
{
    internal interface IUnsafeInterface
    {
        IntPtr UnsafeReference { get; set; }
    }
    public interface IChartModelTransaction : IDisposable
    {
        IEditableChartItem GetEditableModel(ChartItemModel chartItemModel);
        void Commit();
        void Cancel();
    }
    public interface IEditableChartItem
    {
        bool Shown { get; set; }
        bool Selected { get; set; }
    }
}
