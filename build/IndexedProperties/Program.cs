// Adds the property metadata that tlbimp emits for parameterized COM properties. The interop source
// declares them as get_X(a, b) / set_X(a, b, v) methods, which C# calls and implements as they are;
// with a property X over them, VB binds obj.X(a, b) and VB classes can implement X.
using System;
using System.IO;
using System.Linq;
using Mono.Cecil;

class Program
{
    static int Main(string[] args)
    {
        string path = args[0];
        bool symbols = File.Exists(Path.ChangeExtension(path, ".pdb"));
        int added = 0;
        using (var module = ModuleDefinition.ReadModule(path, new ReaderParameters { InMemory = true, ReadSymbols = symbols }))
        {
            foreach (TypeDefinition type in module.GetTypes())
            {
                var accessors = type.Properties.SelectMany(p => new[] { p.GetMethod, p.SetMethod }).Where(m => m != null).ToList();
                var free = type.Methods.Where(m => !accessors.Contains(m)).ToList();
                foreach (MethodDefinition get in free.Where(m => m.Name.StartsWith("get_") && m.HasParameters).ToList())
                {
                    string name = get.Name.Substring(4);
                    MethodDefinition set = free.FirstOrDefault(m => m.Name == "set_" + name && Matches(get, m));
                    type.Properties.Add(Property(name, get.ReturnType, get, set));
                    free.Remove(set);
                    added++;
                }
                foreach (MethodDefinition set in free.Where(m => m.Name.StartsWith("set_") && m.Parameters.Count > 1).ToList())
                {
                    type.Properties.Add(Property(set.Name.Substring(4), set.Parameters.Last().ParameterType, null, set));
                    added++;
                }
            }
            if (added > 0)
                module.Write(path, new WriterParameters { WriteSymbols = symbols });
        }
        Console.WriteLine("{0}: {1} parameterized properties added", Path.GetFileName(path), added);
        return 0;
    }

    // set_X(a, b, v) belongs to get_X(a, b) when the index parameters and the value type agree.
    static bool Matches(MethodDefinition get, MethodDefinition set)
    {
        if (set.Parameters.Count != get.Parameters.Count + 1 || set.Parameters.Last().ParameterType.FullName != get.ReturnType.FullName)
            return false;
        return get.Parameters.Select(p => p.ParameterType.FullName).SequenceEqual(set.Parameters.Take(get.Parameters.Count).Select(p => p.ParameterType.FullName));
    }

    static PropertyDefinition Property(string name, TypeReference type, MethodDefinition get, MethodDefinition set)
    {
        var property = new PropertyDefinition(name, PropertyAttributes.None, type) { GetMethod = get, SetMethod = set };
        if (get != null) get.IsSpecialName = true;
        if (set != null) set.IsSpecialName = true;
        return property;
    }
}
