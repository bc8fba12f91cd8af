using System;

using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.Collections.Mutable;

namespace i2.Notebook.Internal.Collections
{
    /// <summary>
    /// The chart's analysis attributes keyed by id; the chart model derives from it to fill it.
    /// </summary>
    public class AnalysisAttributeReferenceCollection :
        KeyedCollection<AnalysisAttributeId, AnalysisAttributeModel>
    {
        private static readonly KeyedCollection<AnalysisAttributeId, AnalysisAttributeModel>.ValueKeyProvider KeyProvider =
            AnalysisAttributeReferenceCollection.GetKey;
        private static AnalysisAttributeId GetKey(AnalysisAttributeModel model)
        {
            return model.ClassId;
        }

        protected AnalysisAttributeReferenceCollection()
            : base(KeyProvider)
        {
        }
    }
}
