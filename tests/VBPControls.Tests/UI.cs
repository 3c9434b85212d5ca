using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

// Reaches the designer fields of a control and feeds it keys, as a user would under xvfb.
static class UI
{
    const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    public static T Get<T>(object o, string name) =>
        (T)(o.GetType().GetProperty(name, All)?.GetValue(o) ?? o.GetType().GetField(name, All).GetValue(o));

    public static object Call(object o, string name, params object[] args) =>
        o.GetType().GetMethods(All).First(m => m.Name == name && m.GetParameters().Length == args.Length).Invoke(o, args);

    public static void Type(Control c, string text)
    {
        foreach (var ch in text) Call(c, "OnKeyPress", new KeyPressEventArgs(ch));
    }

    public static void Key(Control c, Keys k) => Call(c, "OnKeyDown", new KeyEventArgs(k));

    // Runs the action on the first open form of type T once a modal loop shows it.
    public static void WhenShown<T>(Action<T> act) where T : Form
    {
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            var f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
            if (f == null) return;
            timer.Stop();
            act(f);
        };
        timer.Start();
    }

    public static Form Host(params Control[] cs)
    {
        var f = new Form();
        f.Controls.AddRange(cs);
        f.Show();
        Application.DoEvents();
        return f;
    }
}
