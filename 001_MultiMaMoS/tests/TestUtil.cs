using System;
using System.Reflection;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace MultiMaMoS.Tests
{
    /// <summary>Reaches the form's private members by name, as its own event handlers do.</summary>
    internal static class Priv
    {
        const BindingFlags All = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        public static object Call(object target, string name, params object[] args)
        {
            var t = target as Type ?? target.GetType();
            return t.GetMethod(name, All).Invoke(target is Type ? null : target, args);
        }

        public static object Get(object target, string name)
        {
            var t = target as Type ?? target.GetType();
            var o = target is Type ? null : target;
            var f = t.GetField(name, All);
            return f != null ? f.GetValue(o) : t.GetProperty(name, All).GetValue(o);
        }

        public static void Set(object target, string name, object value)
        {
            var t = target as Type ?? target.GetType();
            var o = target is Type ? null : target;
            var f = t.GetField(name, All);
            if (f != null) f.SetValue(o, value); else t.GetProperty(name, All).SetValue(o, value);
        }
    }
}
