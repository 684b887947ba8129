using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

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

    /// <summary>
    /// Answers the modal windows a handler opens, as its user would: a timer on the test thread
    /// takes the newest one (under Mono message boxes and common dialogs are Forms too), notes a
    /// message box's text and presses przycisk, hands any other window to okno; a window still
    /// open after about ten seconds is closed, so no test waits for ever.
    /// </summary>
    internal static class Okna
    {
        public static Timer Odpowiadaj(string przycisk, List<string> komunikaty, Action<Form> okno = null)
        {
            int n = 0;
            var t = new Timer { Interval = 200 };
            t.Tick += (s, e) =>
            {
                var d = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x.Visible);
                if (d == null)
                    return;
                if (++n > 50)
                    d.Close();
                else if (d.GetType().Name != "MessageBoxForm")
                    okno?.Invoke(d);
                else
                {
                    komunikaty.Add((string)Priv.Get(d, "msgbox_text"));
                    Nacisnij(d, przycisk);
                }
            };
            t.Start();
            return t;
        }

        /// <summary>Presses the window's button with this text, or closes the window when it has none.</summary>
        public static void Nacisnij(Form d, string tekst)
        {
            var b = d.Controls.OfType<Button>().FirstOrDefault(x => x.Text == tekst);
            if (b != null) b.PerformClick(); else d.Close();
        }
    }
}
