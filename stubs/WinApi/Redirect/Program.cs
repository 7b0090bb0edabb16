// Build tool for this host: points an assembly's Windows API declarations at the managed stand-in (WinApi.dll).
using System;
using System.IO;
using System.Linq;
using Mono.Cecil;
using Mono.Cecil.Cil;

namespace WinApiRedirect
{
    /// <summary>
    /// WinApiRedirect &lt;assembly&gt; &lt;WinApi.dll&gt;: every P/Invoke declaration whose DLL has a
    /// class of that name in the stand-in (user32.dll: User32) holding a public static method
    /// named as the entry point, with the same parameter and return types, gets a body that calls
    /// that method and stops being a P/Invoke. A stand-in parameter "ref T" of a generic method
    /// takes any structure passed by reference. Other declarations stay as they are. Running it
    /// again finds nothing left to do and leaves the file untouched.
    /// </summary>
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length != 2)
            {
                Console.Error.WriteLine("usage: WinApiRedirect <assembly> <WinApi.dll>");
                return 2;
            }
            bool symbols = File.Exists(Path.ChangeExtension(args[0], ".pdb"));
            using (var standIn = ModuleDefinition.ReadModule(args[1]))
            using (var module = ModuleDefinition.ReadModule(args[0], new ReaderParameters { ReadWrite = true, ReadSymbols = symbols }))
            {
                int count = 0;
                foreach (var type in module.GetTypes())
                    foreach (var method in type.Methods.Where(m => m.IsPInvokeImpl && m.PInvokeInfo != null))
                    {
                        var target = FindStandIn(standIn, method);
                        if (target == null) continue;
                        Redirect(module, method, target);
                        Console.WriteLine("WinApiRedirect: {0}.{1} -> {2}", type.Name, method.Name, target.FullName);
                        count++;
                    }
                if (count > 0) module.Write(new WriterParameters { WriteSymbols = symbols });
                Console.WriteLine("WinApiRedirect: {0} declaration(s) redirected in {1}", count, Path.GetFileName(args[0]));
            }
            return 0;
        }

        static MethodReference FindStandIn(ModuleDefinition standIn, MethodDefinition declaration)
        {
            var dll = Path.GetFileNameWithoutExtension(declaration.PInvokeInfo.Module.Name);
            var entryPoint = declaration.PInvokeInfo.EntryPoint ?? declaration.Name;
            var type = standIn.Types.FirstOrDefault(t => t.IsPublic && string.Equals(t.Name, dll, StringComparison.OrdinalIgnoreCase));
            if (type == null) return null;
            foreach (var candidate in type.Methods.Where(m => m.IsPublic && m.IsStatic && m.Name == entryPoint && m.Parameters.Count == declaration.Parameters.Count))
            {
                var generic = candidate.HasGenericParameters ? new TypeReference[candidate.GenericParameters.Count] : null;
                bool fits = Fits(candidate.ReturnType, declaration.ReturnType, generic);
                for (int i = 0; fits && i < declaration.Parameters.Count; i++)
                    fits = Fits(candidate.Parameters[i].ParameterType, declaration.Parameters[i].ParameterType, generic);
                if (!fits || (generic != null && generic.Any(g => g == null))) continue;
                var reference = declaration.Module.ImportReference(candidate);
                if (generic == null) return reference;
                var instance = new GenericInstanceMethod(reference);
                foreach (var argument in generic) instance.GenericArguments.Add(argument);
                return instance;
            }
            return null;
        }

        /// <summary>Same type by full name; a method type parameter (behind a reference) binds to a value type.</summary>
        static bool Fits(TypeReference standIn, TypeReference declared, TypeReference[] generic)
        {
            if (standIn.IsByReference != declared.IsByReference) return false;
            var inner = standIn.IsByReference ? ((ByReferenceType)standIn).ElementType : standIn;
            var declaredInner = declared.IsByReference ? ((ByReferenceType)declared).ElementType : declared;
            var parameter = inner as GenericParameter;
            if (parameter != null && parameter.Type == GenericParameterType.Method && generic != null)
            {
                if (!declaredInner.IsValueType || declaredInner.IsPrimitive) return false;
                generic[parameter.Position] = declaredInner;
                return true;
            }
            return inner.FullName == declaredInner.FullName;
        }

        static void Redirect(ModuleDefinition module, MethodDefinition method, MethodReference target)
        {
            // PInvokeInfo's setter marks the method as a P/Invoke again, so it goes first.
            method.PInvokeInfo = null;
            method.IsPInvokeImpl = false;
            method.IsPreserveSig = false;
            method.ImplAttributes = MethodImplAttributes.IL | MethodImplAttributes.Managed;
            method.Body = new MethodBody(method);
            var il = method.Body.GetILProcessor();
            for (int i = 0; i < method.Parameters.Count; i++) il.Emit(OpCodes.Ldarg, method.Parameters[i]);
            il.Emit(OpCodes.Call, target);
            il.Emit(OpCodes.Ret);
        }
    }
}
