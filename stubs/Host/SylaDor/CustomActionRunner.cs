// Host stand-in: what the host does for a CNC surface group's probe path and for a custom-action item.
// Attaching a probe path gives the group one surface point per measure move (the move's target, with the
// outer normal against the probing direction). Measuring a custom action "macro://<Library>.dll.<Method>"
// creates the library's public class that has that parameterless method and calls it.
using System;
using System.IO;
using System.Linq;
using System.Reflection;

namespace SylaDor
{
    internal static class CustomActionRunner
    {
        internal static void PointsFromProbePath(SequenceItemClass group, PROBEPATHLIB.ProbePathClass path)
        {
            foreach (var old in group.Children.List.ToArray()) group.Children.Remove(old);
            int n = 0;
            foreach (PROBEPATHLIB.ProbePathItemClass move in path)
            {
                if (!move.IsMeasure) continue;
                var point = (SequenceItemClass)group.Children.AddItem(PWI_EntityItemType.pwi_srf_SurfacePointOnTheFly_);
                point.Name = "Point " + (++n);
                point.GetProperty("Point").NominalValues = new[] { move.X, move.Y, move.Z };
                point.GetProperty("Normal").NominalValues = new[] { -move.I, -move.J, -move.K };
            }
        }

        internal static void Run(string customAction)
        {
            if (customAction == null || !customAction.StartsWith("macro:")) return;
            string target = customAction.Substring("macro:".Length).TrimStart('/');
            int dot = target.LastIndexOf('.');
            string library = target.Substring(0, dot), method = target.Substring(dot + 1);
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, library);
            Assembly asm = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => !a.IsDynamic && string.Equals(Path.GetFileName(a.Location), library, StringComparison.OrdinalIgnoreCase))
                ?? Assembly.LoadFrom(file);
            foreach (Type t in asm.GetExportedTypes())
            {
                MethodInfo m = t.GetMethod(method, BindingFlags.Public | BindingFlags.Instance, null, Type.EmptyTypes, null);
                if (m == null || t.GetConstructor(Type.EmptyTypes) == null) continue;
                try { m.Invoke(Activator.CreateInstance(t), null); }
                catch (TargetInvocationException e) { throw e.InnerException; }
                return;
            }
            throw new System.Runtime.InteropServices.COMException("Macro not found: " + customAction);
        }
    }
}
