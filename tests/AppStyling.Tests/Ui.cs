using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AppStyling.Tests
{
	/// <summary>
	/// Runs test code on one UI thread, lets it pump messages, and answers the modal dialogs the
	/// editor opens (message boxes and its own dialogs) as the test asks.
	/// </summary>
	internal static class Ui
	{
		private static readonly BlockingCollection<Action> work = new BlockingCollection<Action>();
		private static readonly Queue<Func<Form, bool>> answers = new Queue<Func<Form, bool>>();
		private static readonly HashSet<Form> answered = new HashSet<Form>();

		static Ui()
		{
			Thread thread = new Thread(() =>
			{
				System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
				timer.Tick += (s, e) => AnswerDialogs();
				timer.Start();
				foreach (Action action in work.GetConsumingEnumerable())
					action();
			});
			thread.IsBackground = true;
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
		}

		/// <summary>Runs the code on the UI thread and waits for it; its exception is rethrown.</summary>
		internal static void Run(Action action)
		{
			Exception error = null;
			ManualResetEvent done = new ManualResetEvent(false);
			work.Add(() =>
			{
				try
				{
					action();
				}
				catch (Exception ex)
				{
					error = ex;
				}
				finally
				{
					answers.Clear();
					done.Set();
				}
			});
			done.WaitOne();
			if (error != null)
				throw new Exception("UI code failed", error);
		}

		/// <summary>Lets the UI run (timers, layout, dialogs) for a while.</summary>
		internal static void Pump(int milliseconds)
		{
			DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
			while (DateTime.Now < end)
			{
				Application.DoEvents();
				Thread.Sleep(10);
			}
		}

		/// <summary>The next modal form of type T is handed to the action, which closes it.</summary>
		internal static void WhenDialog<T>(Action<T> action) where T : Form
		{
			answers.Enqueue(form =>
			{
				if (!(form is T))
					return false;
				action((T)form);
				return true;
			});
		}

		/// <summary>The next message box gets the answer; its text is passed to the callback.</summary>
		internal static void AnswerMessageBox(DialogResult result, Action<string> text = null)
		{
			answers.Enqueue(form =>
			{
				if (form.GetType().Name != "MessageBoxForm")
					return false;
				if (text != null)
					text(MessageText(form));
				form.DialogResult = result;
				return true;
			});
		}

		private static string MessageText(Form form)
		{
			FieldInfo field = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
			return field != null ? (string)field.GetValue(form) : form.Text;
		}

		private static void AnswerDialogs()
		{
			if (answers.Count == 0)
				return;
			foreach (Form form in new List<Form>(OpenForms()))
			{
				if (!form.Visible || !form.Modal || answered.Contains(form) || answers.Count == 0)
					continue;
				if (answers.Peek()(form))
				{
					answers.Dequeue();
					answered.Add(form);
				}
			}
			answered.RemoveWhere(f => !f.Visible);
		}

		private static IEnumerable<Form> OpenForms()
		{
			foreach (Form form in Application.OpenForms)
				yield return form;
		}

		/// <summary>A private or internal field or property of the object or its base classes.</summary>
		internal static T Get<T>(object target, string name)
		{
			for (Type type = target.GetType(); type != null; type = type.BaseType)
			{
				FieldInfo field = type.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
				if (field != null)
					return (T)field.GetValue(target);
				PropertyInfo property = type.GetProperty(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
				if (property != null)
					return (T)property.GetValue(target, null);
			}
			throw new MissingMemberException(target.GetType().Name, name);
		}
	}
}
