using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace WinApp
{
	/// <summary>
	/// The application under test: mixes the colour typed in the text box with the one chosen in the
	/// combo box, and lists the result.
	/// </summary>
	public class Form1 : Form
	{
		private const string Prompt = "<enter color>";
		private static readonly string[] Primaries = { "red", "yellow", "blue" };

		private TextBox textBox1;
		private ComboBox comboBox1;
		private Button button1;
		private ListBox listBox1;
		private MainMenu mainMenu1;

		public Form1()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			textBox1 = new TextBox { Name = "textBox1", Text = Prompt, Location = new System.Drawing.Point(12, 12), Width = 120 };
			comboBox1 = new ComboBox { Name = "comboBox1", Location = new System.Drawing.Point(144, 12), Width = 120 };
			comboBox1.Items.AddRange(Primaries);
			button1 = new Button { Name = "button1", Text = "button1", Location = new System.Drawing.Point(276, 11) };
			listBox1 = new ListBox { Name = "listBox1", Location = new System.Drawing.Point(12, 44), Size = new System.Drawing.Size(339, 160) };
			mainMenu1 = new MainMenu(new[] { new MenuItem("&File", new[] { new MenuItem("E&xit", menuExit_Click) }) });
			textBox1.KeyPress += textBox1_KeyPress;
			button1.Click += button1_Click;
			// Added in this order, the combo box is the first child window and the list box the third.
			Controls.AddRange(new Control[] { comboBox1, textBox1, listBox1, button1 });
			ClientSize = new System.Drawing.Size(363, 216);
			Menu = mainMenu1;
			Text = "WinApp";
			Closing += Form1_Closing;
		}

		[STAThread]
		static void Main()
		{
			Application.Run(new Form1());
		}

		/// <summary>The first key typed over the prompt replaces it.</summary>
		private void textBox1_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (textBox1.Text == Prompt)
				textBox1.Clear();
		}

		private void button1_Click(object sender, EventArgs e)
		{
			string first = textBox1.Text.Trim().ToLower();
			string second = comboBox1.Text.Trim().ToLower();
			if (Array.IndexOf(Primaries, first) < 0 || Array.IndexOf(Primaries, second) < 0)
			{
				MessageBox.Show(this, "Type red, yellow or blue in the text box and choose one in the combo box.", "Error");
				return;
			}
			listBox1.Items.Add("Result is " + Mix(first, second));
		}

		/// <summary>A colour mixed with itself stays; two primaries give the secondary that lacks the third.</summary>
		private static string Mix(string first, string second)
		{
			if (first == second)
				return first;
			if (first != "red" && second != "red")
				return "green";
			if (first != "yellow" && second != "yellow")
				return "purple";
			return "orange";
		}

		private void Form1_Closing(object sender, CancelEventArgs e)
		{
			e.Cancel = MessageBox.Show(this, "Close the application?", "WinApp", MessageBoxButtons.YesNo) != DialogResult.Yes;
		}

		/// <summary>File > Exit closes without asking.</summary>
		private void menuExit_Click(object sender, EventArgs e)
		{
			Closing -= Form1_Closing;
			Close();
		}
	}
}
