using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;

namespace VALMEREX.Tests
{
	/// <summary>
	/// The tests' child process, for the actions that end the process: runs a program's own start (the first
	/// argument) in this process, its dialogs answered by the steps that follow (see Dialogs).
	/// </summary>
	public static class Program
	{
		[STAThread]
		public static void Main(string[] args)
		{
			new Dialogs(args.Skip(1));
			MethodInfo start = Assembly.LoadFrom(args[0]).EntryPoint;
			start.Invoke(null, start.GetParameters().Length == 0 ? null : new object[] { new string[0] });
		}

		/// <summary>The folder that holds run.sh, and the run folder run/ that it lays out.</summary>
		public static string Top
		{
			get
			{
				string folder = Path.GetDirectoryName(typeof(Program).Assembly.Location);
				while (!File.Exists(Path.Combine(folder, "run.sh")))
					folder = Path.GetDirectoryName(folder);
				return folder;
			}
		}

		/// <summary>
		/// A run folder of the test's own: what run/ holds (see run.sh) but the files whose names end with one
		/// of leftOut, and a firmware file fw.bin and an empty one, empty.bin.
		/// </summary>
		public static string RunFolder(params string[] leftOut)
		{
			string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
			Process.Start("cp", "-a \"" + Path.Combine(Top, "run") + "\" " + folder).WaitForExit();
			foreach (string file in Directory.GetFiles(folder).Where(f => leftOut.Any(f.EndsWith)))
				File.Delete(file);
			File.WriteAllBytes(Path.Combine(folder, "fw.bin"), Enumerable.Range(0, 4096).Select(i => (byte)(i % 251)).ToArray());
			File.WriteAllBytes(Path.Combine(folder, "empty.bin"), new byte[0]);
			return folder;
		}

		/// <summary>
		/// Runs a program from folder as a child process (see Main) and gives the lines it wrote once it has
		/// ended, or after a minute, when it is killed.
		/// </summary>
		public static string[] RunChild(string folder, string program, params string[] steps)
		{
			ProcessStartInfo start = new ProcessStartInfo("mono", string.Join(" ", new[] { typeof(Program).Assembly.Location, program }.Concat(steps).Select(a => "\"" + a + "\"")));
			start.WorkingDirectory = folder;
			start.UseShellExecute = false;
			start.RedirectStandardOutput = true;
			start.EnvironmentVariables["LD_LIBRARY_PATH"] = folder;
			StringBuilder output = new StringBuilder();
			using (Process child = Process.Start(start))
			{
				child.OutputDataReceived += (sender, e) => { if (e.Data != null) lock (output) output.AppendLine(e.Data); };
				child.BeginOutputReadLine();
				if (!child.WaitForExit(60000))
				{
					child.Kill();
					output.AppendLine("(killed)");
				}
				Thread.Sleep(300);
				lock (output)
					return output.ToString().Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
			}
		}
	}
}
