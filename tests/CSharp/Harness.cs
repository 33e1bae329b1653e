using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace SampleTests
{
	/// <summary>The printer stand-in of stubs/, started for one test; Recording is what it was sent.</summary>
	public sealed class StandIn : IDisposable
	{
		static readonly string Root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
		readonly string file = Path.GetTempFileName();
		readonly Process process;

		public StandIn(string args = "")
		{
			process = Process.Start(new ProcessStartInfo(Path.Combine(Root, "stubs/build/printer-standin"), "\"" + file + "\" " + args)
				{ UseShellExecute = false, RedirectStandardOutput = true });
			process.StandardOutput.ReadLine();
		}

		public byte[] Recording
		{
			get
			{
				long last = -1;
				while (new FileInfo(file).Length != last) { last = new FileInfo(file).Length; Thread.Sleep(300); }
				return File.ReadAllBytes(file);
			}
		}

		public string Text { get { return Encoding.GetEncoding(28591).GetString(Recording); } }

		public void Dispose()
		{
			Process.Start("kill", "-TERM " + process.Id).WaitForExit();
			process.WaitForExit();
			File.Delete(file);
		}
	}

	/// <summary>Drives a form as a user does: by captions, the IP box, and the message boxes it shows.</summary>
	public static class Ui
	{
		public static T Show<T>(T form) where T : Form
		{
			form.Show();
			Application.DoEvents();
			return form;
		}

		public static Button Button(Form form, string caption)
		{
			return form.Controls.OfType<Button>().Single(b => b.Text == caption);
		}

		public static void TypeIp(Form form, string ip)
		{
			IPAddress any;
			form.Controls.OfType<TextBox>().First(t => IPAddress.TryParse(t.Text, out any)).Text = ip;
		}

		/// <summary>Connect enables the print button and Disconnect disables it again; then Exit closes the form.</summary>
		public static void ConnectDisconnectAndExit(Form form, string print)
		{
			TypeIp(form, "127.0.0.1");
			Xunit.Assert.Empty(Click(form, "Connect"));
			Xunit.Assert.True(!Button(form, "Connect").Enabled && Button(form, "Disconnect").Enabled && Button(form, print).Enabled);
			Xunit.Assert.Empty(Click(form, "Disconnect"));
			Xunit.Assert.True(Button(form, "Connect").Enabled && !Button(form, "Disconnect").Enabled && !Button(form, print).Enabled);
			Xunit.Assert.Empty(Click(form, "Exit"));
			Xunit.Assert.True(form.IsDisposed);
		}

		/// <summary>Clicks the button and answers the dialogs it opens; returns the message boxes' texts.</summary>
		public static List<string> Click(Form form, string caption, Action<Form> onDialog = null)
		{
			var shown = new List<string>();
			var timer = new System.Windows.Forms.Timer { Interval = 100 };
			timer.Tick += delegate {
				foreach (Form open in Application.OpenForms.Cast<Form>().ToList()) {
					if (open.GetType().Name == "MessageBoxForm") {
						shown.Add((string)open.GetType().GetField("msgbox_text", Hidden).GetValue(open));
						open.Close();
					} else if (open != form && open.Modal && onDialog != null) {
						onDialog(open);
					}
				}
			};
			timer.Start();
			Button(form, caption).PerformClick();
			timer.Stop();
			return shown;
		}

		const System.Reflection.BindingFlags Hidden = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;

		/// <summary>The threads started while a file dialog is awaited, by the object that they were started on.</summary>
		static readonly Dictionary<object, Thread> started = new Dictionary<object, Thread>();

		/// <summary>Set where a file dialog is awaited; each thread started from there on, and from those, is kept in started
		/// as it begins: Mono starts it through a helper that holds the thread's own start method.</summary>
		static readonly AsyncLocal<bool> watching = new AsyncLocal<bool>(change => {
			object helper = ((Delegate)typeof(Thread).GetField("m_Delegate", Hidden).GetValue(Thread.CurrentThread))?.Target;
			if (change.ThreadContextChanged && change.CurrentValue && helper != null) {
				object target = ((Delegate)helper.GetType().GetField("_start", Hidden).GetValue(helper)).Target;
				if (target != null)
					lock (started)
						started[target] = Thread.CurrentThread;
			}
		});

		/// <summary>Answers a file dialog, as a user does, once it has read its folder and made the thumbnails of its pictures:
		/// opens the file, or cancels where it is null. Answered earlier, Mono's dialog can wait on its thumbnail thread for ever.</summary>
		public static Action<Form> Pick(string file)
		{
			watching.Value = true;
			return dialog => {
				Control view = dialog.Controls.Cast<Control>().Single(c => c.GetType().Name == "MWFFileView");
				object thumbnails = view.GetType().GetField("thumbCreator", Hidden).GetValue(view);
				Thread thread;
				lock (started)
					if (thumbnails == null || !started.TryGetValue(thumbnails, out thread) || thread.IsAlive)
						return;
				if (file != null)
					dialog.Controls.OfType<ComboBox>().Single(c => c.GetType() == typeof(ComboBox) && !c.Text.Contains("*")).Text = file;
				Button(dialog, file == null ? "Cancel" : "Open").PerformClick();
			};
		}

		/// <summary>A .bmp file of w x h pixels, white with a black square in its top left corner.</summary>
		public static string Bitmap(int w, int h)
		{
			string file = Path.Combine(Path.GetTempPath(), "sample-" + w + "x" + h + ".bmp");
			using (var image = new System.Drawing.Bitmap(w, h))
			using (var g = System.Drawing.Graphics.FromImage(image)) {
				g.Clear(System.Drawing.Color.White);
				g.FillRectangle(System.Drawing.Brushes.Black, 0, 0, h / 2, h / 2);
				image.Save(file, System.Drawing.Imaging.ImageFormat.Bmp);
			}
			return file;
		}

		/// <summary>The raster images (GS v 0) in a recording: width in dots, height, and whether any dot is set.</summary>
		public static List<Tuple<int, int, bool>> Images(string rec)
		{
			var images = new List<Tuple<int, int, bool>>();
			for (int i = rec.IndexOf("\u001dv0"); i >= 0; i = rec.IndexOf("\u001dv0", i + 1)) {
				int bytes = rec[i + 4] + 256 * rec[i + 5], h = rec[i + 6] + 256 * rec[i + 7];
				images.Add(Tuple.Create(bytes * 8, h, rec.Substring(i + 8, bytes * h).Any(c => c != 0)));
				i += 8 + bytes * h - 1;
			}
			return images;
		}
	}
}
