using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace VALMEREX.Tests
{
	/// <summary>
	/// Answers a program's dialogs from a background thread, as a user would, following a list of steps:
	/// "ok" or "cancel" answers the next message box, "file:NAME" types NAME into the next file dialog and
	/// opens it, "nofile" cancels it, "click:CONTROL" clicks a control of the main form once it is enabled
	/// and no dialog is up, "text:CONTROL" writes out its text then, and "close" closes the main form. A
	/// message box with no step left gets OK. Each message is written out.
	/// </summary>
	public class Dialogs
	{
		private readonly Queue<string> steps;
		private readonly HashSet<Form> answered = new HashSet<Form>();

		public Dialogs(IEnumerable<string> steps)
		{
			this.steps = new Queue<string>(steps);
			new Thread(this.Watch) { IsBackground = true }.Start();
		}

		private void Watch()
		{
			while (true)
			{
				Thread.Sleep(100);
				Form[] forms;
				try
				{
					forms = Application.OpenForms.Cast<Form>().Where(f => !this.answered.Contains(f)).ToArray();
				}
				catch (InvalidOperationException)
				{
					continue;
				}
				string step = this.steps.Count == 0 ? "" : this.steps.Peek();
				Form dialog = forms.FirstOrDefault(f => f.Modal && f.Visible);
				if (dialog == null)
				{
					Form main = forms.FirstOrDefault(f => !f.Modal);
					Control[] found = main == null || !step.Contains(":") ? new Control[0] : main.Controls.Find(step.Substring(step.IndexOf(':') + 1), true);
					if (step.StartsWith("click:") && found.Length > 0 && found[0].Enabled)
					{
						this.steps.Dequeue();
						Button button = (Button)found[0];
						button.BeginInvoke(new Action(button.PerformClick));
					}
					else if (step.StartsWith("text:") && found.Length > 0)
					{
						this.steps.Dequeue();
						Console.WriteLine(step.Substring(5) + ": " + found[0].Invoke(new Func<string>(() => found[0].Text)));
					}
					else if (step == "close" && main != null)
					{
						this.steps.Dequeue();
						main.BeginInvoke(new Action(main.Close));
					}
				}
				else if (dialog.GetType().Name == "MessageBoxForm")
				{
					string text = (string)dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(dialog);
					Console.WriteLine("message: " + text.Replace("\r", " "));
					DialogResult result = DialogResult.OK;
					if (step == "ok" || step == "cancel")
					{
						this.steps.Dequeue();
						if (step == "cancel")
							result = DialogResult.Cancel;
					}
					this.answered.Add(dialog);
					dialog.BeginInvoke(new Action(() => dialog.DialogResult = result));
				}
				else if (step.StartsWith("file:") || step == "nofile")
				{
					this.steps.Dequeue();
					this.answered.Add(dialog);
					dialog.BeginInvoke(new Action(() => AnswerFile(dialog, step)));
				}
			}
		}

		private static void AnswerFile(Form dialog, string step)
		{
			IEnumerable<Button> buttons = dialog.Controls.OfType<Button>();
			if (step == "nofile")
			{
				buttons.First(b => b.Text == "Cancel").PerformClick();
				return;
			}
			dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.Text == "").Text = step.Substring(5);
			buttons.First(b => b.Text == "Open").PerformClick();
		}
	}
}
