using System;
using System.Linq;
using System.Windows.Forms;

/// <summary>Answers the next modal window (a message box or a prompt) as a user would.</summary>
static class Modal
{
    /// <summary>Runs answer on the first window that opens after this call, on the UI thread.</summary>
    public static void Reply(Action<Form> answer)
    {
        Form[] before = Application.OpenForms.Cast<Form>().ToArray();
        Timer timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Visible);
            if (box == null) return;
            timer.Dispose();
            answer(box);
        };
        timer.Start();
    }

    /// <summary>Presses the message box button with the given text, or types into a prompt and confirms it.</summary>
    public static void Press(string button, string text = null)
    {
        Reply(box =>
        {
            if (text != null) box.Controls.OfType<TextBox>().First().Text = text;
            box.Controls.OfType<Button>().First(b => b.Text.Contains(button)).PerformClick();
        });
    }

    /// <summary>Answers Mono's open or save dialog with the given file.</summary>
    public static void FileDialog(string file)
    {
        Reply(box =>
        {
            FileName(box).Text = file;
            Flat(box).OfType<Button>().First(b => b.Text == "Save" || b.Text == "Open").PerformClick();
        });
    }

    /// <summary>The file dialog's name box (the type list is a drop-down list).</summary>
    public static ComboBox FileName(Form box)
    {
        return Flat(box).OfType<ComboBox>().First(c => c.DropDownStyle != ComboBoxStyle.DropDownList && c.GetType() == typeof(ComboBox));
    }

    public static System.Collections.Generic.IEnumerable<Control> Flat(Control c) { return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(Flat(x))); }

    /// <summary>A control's event as the user's mouse or typing raises it.</summary>
    public static void Raise(object c, string on, EventArgs e)
    {
        c.GetType().GetMethod(on, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(c, new object[] { e });
    }
}
