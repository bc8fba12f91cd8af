using System;
using i2.Notebook.Internal.Collections;
using i2.Notebook.Internal.Collections.Mutable;
using i2.Notebook.Internal.Models;
using i2.Notebook.Internal.ChartModel;
using Interop.cyriRo;

/// <summary>
/// A fixed set whose whole contents come from the constructor. Its 95 entries split by value type
/// into 34 Int32, 32 String, 14 DateTime, 9 Boolean and 6 Double.
/// </summary>
public sealed class ConcreteAnalysisAttributes : AnalysisAttributeReferenceCollection
{
    /// <summary>
    /// Being internal, only this assembly can build the set. Both arguments pass unchanged to every
    /// one of the 95 attributes, and this constructor reads neither of them itself.
    /// </summary>
    internal ConcreteAnalysisAttributes(IChartModel chartModel, LNChart chart)
    {
        // This local is the same object seen through IMutableKeyedCollection, so every Add below
        // fills this collection and not a separate one.
        IMutableKeyedCollection<AnalysisAttributeId, AnalysisAttributeModel> attributes = this;
        // Ids run from 0 to 94 with no gaps or repeats, one call each in rising order. The n-th
        // call therefore adds id n, and the set ends with 95 entries. The second argument is the
        // value type fixed for that id. The pairing of id and type exists only in these lines, so
        // changing either half changes what that attribute is declared to hold.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)0, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)1, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)2, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)3, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)4, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)5, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)6, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)7, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)8, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)9, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)10, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)11, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)12, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)13, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)14, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)15, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)16, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)17, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)18, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)19, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)20, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)21, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)22, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)23, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)24, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)25, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)26, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)27, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)28, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)29, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)30, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)31, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)32, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)33, typeof(Boolean)));
        // The first DateTime entry is at id 34. Most of the later ones are grouped between ids 53
        // and 65, with Boolean entries at 56 and 63 breaking the run.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)34, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)35, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)36, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)37, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)38, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)39, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)40, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)41, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)42, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)43, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)44, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)45, typeof(Double)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)46, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)47, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)48, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)49, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)50, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)51, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)52, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)53, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)54, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)55, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)56, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)57, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)58, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)59, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)60, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)61, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)62, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)63, typeof(Boolean)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)64, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)65, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)66, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)67, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)68, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)69, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)70, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)71, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)72, typeof(DateTime)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)73, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)74, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)75, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)76, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)77, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)78, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)79, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)80, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)81, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)82, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)83, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)84, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)85, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)86, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)87, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)88, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)89, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)90, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)91, typeof(Int32)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)92, typeof(String)));
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)93, typeof(String)));
        // This is the last entry. Since ids start at 0, id 94 brings the count to 95.
        attributes.Add(new ConcreteAnalysisAttribute(chartModel,chart,(AnalysisAttributeId)94, typeof(String)));
    }
}
