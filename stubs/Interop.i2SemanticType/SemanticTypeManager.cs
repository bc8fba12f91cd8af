// Stands in for the host's native semantic type library (COM type library i2SemanticType): a
// semantic type manager that loads a library catalogue from XML and finds its types and data
// forms by GUID. A catalogue element is a type when it carries a GUID attribute (an attribute whose
// name ends in "Guid"); its name says its kind (DataForm, Entity, Link or Property), its "Name"
// attribute its name. Merging takes the incoming manager's types; on conflict the incoming type
// wins only when ConcedeConflicts is false.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Interop.cyriRo;

namespace Interop.i2SemanticType
{
    public class CSemanticTypeManager : LNSemanticTypeManager
    {
        readonly Dictionary<string, LNSemanticType> types = new Dictionary<string, LNSemanticType>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, LNDataForm> forms = new Dictionary<string, LNDataForm>(StringComparer.OrdinalIgnoreCase);

        public void LoadXml(string SemanticTypeLibrary, [System.Runtime.InteropServices.Optional] object LangId)
        {
            foreach (XElement e in XElement.Parse(SemanticTypeLibrary).DescendantsAndSelf())
            {
                string guid = Attr(e, "Guid"), name = Attr(e, "Name") ?? e.Name.LocalName, kind = e.Name.LocalName;
                if (guid == null) continue;
                if (kind.Contains("DataForm")) { forms[guid] = new DataForm(guid, name); continue; }
                SemanticTypeBase type = kind.Contains("Entity") ? new EntitySemanticType() : kind.Contains("Link") ? new LinkSemanticType()
                    : kind.Contains("Property") ? new PropertySemanticType() : (SemanticTypeBase)null;
                if (type == null) continue;
                (type.Guid, type.Name, type.Description) = (guid, name, Attr(e, "Description") ?? "");
                types[guid] = type;
            }
        }

        static string Attr(XElement e, string suffix) =>
            e.Attributes().FirstOrDefault(a => a.Name.LocalName.EndsWith(suffix, StringComparison.OrdinalIgnoreCase))?.Value;

        public LNSemanticType FindSemanticType(string Guid) => Guid != null && types.TryGetValue(Guid, out LNSemanticType t) ? t : null;
        public LNDataForm FindDataForm(string Guid) => Guid != null && forms.TryGetValue(Guid, out LNDataForm f) ? f : null;

        public void Merge(LNSemanticTypeManager IncomingManager, bool ConcedeConflicts)
        {
            var incoming = (CSemanticTypeManager)IncomingManager;
            foreach (var t in incoming.types) if (!ConcedeConflicts || !types.ContainsKey(t.Key)) types[t.Key] = t.Value;
            foreach (var f in incoming.forms) if (!ConcedeConflicts || !forms.ContainsKey(f.Key)) forms[f.Key] = f.Value;
        }

        // Not reached by the callers:
        public bool Loaded => throw new NotImplementedException();
        public int GetpThis => throw new NotImplementedException();
        public bool Modified { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool OwnedByChart => throw new NotImplementedException();
        public LNDataFormCollection DataForms => throw new NotImplementedException();
        public string LibraryVersion => throw new NotImplementedException();
        public LNEntitySemanticType RootEntitySemanticType => throw new NotImplementedException();
        public LNLinkSemanticType RootLinkSemanticType => throw new NotImplementedException();
        public LNPropertySemanticType RootPropertySemanticType(SemanticDataType DataType) => throw new NotImplementedException();
        public LNSectorCollection Sectors => throw new NotImplementedException();
        public void ClearUsedState() => throw new NotImplementedException();
        public void Load(string FilePath, object LangId) => throw new NotImplementedException();
        public void Loadi2SemanticTypeLibrary(object LangId) => throw new NotImplementedException();
        public void Save(string FilePath, bool ReferencedOnly, bool CustomOnly) => throw new NotImplementedException();
        public string Xml(bool ReferencedOnly, bool CustomOnly) => throw new NotImplementedException();
        public LNEntitySemanticTypeCollection SearchForEntitySemanticTypes(string Text) => throw new NotImplementedException();
        public LNLinkSemanticTypeCollection SearchForLinkSemanticTypes(string Text) => throw new NotImplementedException();
        public LNPropertySemanticTypeCollection SearchForPropertySemanticTypes(string Text) => throw new NotImplementedException();
    }

    public class DataForm : LNDataForm
    {
        internal DataForm(string guid, string name) { Guid = guid; Name = name; }
        public string Guid { get; }
        public string Name { get; }
        public string Description => "";
        public bool EqualTo(LNDataForm DataForm) => string.Equals(Guid, DataForm?.Guid, StringComparison.OrdinalIgnoreCase);
        public int GetpThis => throw new NotImplementedException();
    }

    public abstract class SemanticTypeBase : LNSemanticType
    {
        public string Guid { get; internal set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public abstract SemanticType Type { get; }
        public bool EqualTo(LNSemanticType SemanticType) => string.Equals(Guid, SemanticType?.Guid, StringComparison.OrdinalIgnoreCase);

        // Not reached by the callers:
        public int GetpThis => throw new NotImplementedException();
        public bool Abstract => throw new NotImplementedException();
        public bool CanDelete => throw new NotImplementedException();
        public bool Custom => throw new NotImplementedException();
        public string this[string Text] => throw new NotImplementedException();
        public bool Referenced => throw new NotImplementedException();
        public bool Root => throw new NotImplementedException();
        public bool Used { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public bool Relevant => throw new NotImplementedException();
        public LNSynonymCollection Synonyms => throw new NotImplementedException();
        public void Delete() => throw new NotImplementedException();
    }

    public class EntitySemanticType : SemanticTypeBase, LNEntitySemanticType
    {
        public override SemanticType Type => SemanticType.SemanticTypeEntity;

        // Not reached by the callers:
        public LNEntitySemanticType Parent => throw new NotImplementedException();
        public bool AncestorOf(LNEntitySemanticType EntitySemanticType) => throw new NotImplementedException();
        public LNEntitySemanticTypeCollection Children => throw new NotImplementedException();
        public LNEntitySemanticTypeCollection Descendants => throw new NotImplementedException();
        public LNPropertySemanticTypeCollection SuggestedPropertySemanticTypes => throw new NotImplementedException();
        public LNEntitySemanticType CreateChild(string Name, object Guid) => throw new NotImplementedException();
        public LNEntitySemanticType FindCommonAncestor(LNEntitySemanticType RelatedSemanticType) => throw new NotImplementedException();
    }

    public class LinkSemanticType : SemanticTypeBase, LNLinkSemanticType
    {
        public override SemanticType Type => SemanticType.SemanticTypeLink;
    }

    public class PropertySemanticType : SemanticTypeBase, LNPropertySemanticType
    {
        public override SemanticType Type => SemanticType.SemanticTypeProperty;

        // Not reached by the callers:
        public LNPropertySemanticType Parent => throw new NotImplementedException();
        public bool AncestorOf(LNPropertySemanticType PropertySemanticType) => throw new NotImplementedException();
        public LNPropertySemanticTypeCollection Children => throw new NotImplementedException();
        public SemanticDataType DataType => throw new NotImplementedException();
        public LNPropertySemanticTypeCollection Descendants => throw new NotImplementedException();
        public LNDataFormCollection SuggestedDataForms => throw new NotImplementedException();
        public LNEntitySemanticTypeCollection SuggestedEntitySemanticTypes => throw new NotImplementedException();
        public LNLinkSemanticTypeCollection SuggestedLinkSemanticTypes => throw new NotImplementedException();
        public LNPropertySemanticType CreateChild(string Name, object Guid) => throw new NotImplementedException();
        public LNPropertySemanticType FindCommonAncestor(LNPropertySemanticType RelatedSemanticType) => throw new NotImplementedException();
    }
}
