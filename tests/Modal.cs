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
}
