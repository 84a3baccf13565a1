using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

/// <summary>Drives forms as a user would, from a test with no message loop of its own.</summary>
public static class FormsTesting
{
	/// <summary>Answers the next form of type T that opens, from inside its own message loop.</summary>
	public static void WhenShown<T>(Action<T> answer) where T : Form
	{
		Form[] before = Application.OpenForms.Cast<Form>().ToArray();
		Timer timer = new Timer { Interval = 50 };
		timer.Tick += delegate
		{
			T open = Application.OpenForms.OfType<T>().FirstOrDefault(f => !before.Contains(f) && f.Visible);
			if (open == null)
				return;
			timer.Dispose();
			answer(open);
		};
		timer.Start();
	}

	/// <summary>Raises a control's event through its protected On... method.</summary>
	public static void Raise(Control target, string method, EventArgs args)
	{
		target.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, new object[] { args });
	}

	public static T Find<T>(Control parent, string name) where T : Control
	{
		return (T)parent.Controls.Find(name, true)[0];
	}
}
