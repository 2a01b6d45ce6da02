/*
 * Registers or unregisters an assembly for COM interop by running the .NET Framework regasm tool
 * on the program's first argument. Every line the tool prints or reports as an error is copied to
 * the console and to a log file beside the executable. Without "/u" in that argument, Main runs
 * the 32-bit tool and then, on a 64-bit OS, the 64-bit one. With "/u" it runs them in the other
 * order and then sweeps HKEY_CLASSES_ROOT for keys that hold a fixed marker text. The shared
 * writer must be open before anything logs.
 */
namespace RegisterCom
{
	static class Module1
	{
		/// <summary>
		/// Log stream and writer, opened once by Main and used by every method through writeLog.
		/// </summary>
		static System.IO.FileStream sf;
		static System.IO.StreamWriter sw;
		
		[System.STAThread]
		public static void Main()
		{
			try {
				string dir = System.IO.Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName);
				// FileMode.Create truncates any earlier log, so the file holds only the current
				// run.
				sf = new System.IO.FileStream(string.Format("{0}\\RegisterCom.log", dir), System.IO.FileMode.Create);
				sw = new System.IO.StreamWriter(sf);

				bool silent = false;
				string[] args = System.Environment.GetCommandLineArgs();
				// args[0] is the executable path, so the target is args[1] and the optional
				// "/silent" switch is args[2], compared exactly and case-sensitively.
				if (args.Length >= 3) {
					silent = Microsoft.VisualBasic.CompilerServices.Operators.CompareString(args[2], "/silent", false) == 0;
				}

				// InStr returns a 1-based position or 0 when the text is absent, so 0 means
				// install; the case-sensitive match may sit anywhere in the argument.
				if (Microsoft.VisualBasic.Strings.InStr(args[1], "/u", Microsoft.VisualBasic.CompareMethod.Binary) == 0) {
					install32();

					if (System.Environment.Is64BitOperatingSystem) {
						install64();
					}
				}
				else {
					// When uninstalling, the 64-bit tool runs only if this process is 64-bit,
					// while install checks the OS instead.
					if (System.Environment.Is64BitProcess) {
						install64();
					}

					install32();
					deleteCOMRegistry();
				}

				// Without "/silent" the program waits for a key so the output can be read.
				if (silent == false) {
					System.Console.ReadKey();
				}

				sw.Close();
				sf.Close();
				// Both the normal and the failure path close the log and exit with code 0.
				System.Environment.Exit(0);
			}
			catch (System.Exception ex) {
				writeLog(ex.ToString());

				sw.Close();
				sf.Close();
				System.Environment.Exit(0);
			}
		}

		/// <summary>
		/// On a 64-bit OS both registry views are swept, otherwise only the 32-bit view.
		/// </summary>
		static void deleteCOMRegistry()
		{
			if (System.Environment.Is64BitOperatingSystem) {
				Microsoft.Win32.RegistryKey b64 = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, Microsoft.Win32.RegistryView.Registry64);
				deleteRegistryEntries(b64, b64, "HKEY_CLASSES_ROOT\\");
			}

			Microsoft.Win32.RegistryKey b32 = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, Microsoft.Win32.RegistryView.Registry32);
			deleteRegistryEntries(b32, b32, "HKEY_CLASSES_ROOT\\");
		}

		/// <summary>
		/// Depth-first walk where path is rk's display path ending in a backslash. A subkey with
		/// any value whose text contains the marker is deleted with its whole tree through baseKey
		/// and is not descended into; other subkeys are searched recursively.
		/// </summary>
		static void deleteRegistryEntries(Microsoft.Win32.RegistryKey rk, Microsoft.Win32.RegistryKey baseKey, string path)
		{
			try {
				string[] subKeys = null;

				if (rk.SubKeyCount > 0) {
					subKeys = rk.GetSubKeyNames();
				}

				if (Microsoft.VisualBasic.Information.IsNothing(subKeys)) {
					return;
				}

				foreach (string subKey in subKeys) {
					Microsoft.Win32.RegistryKey sk = rk.OpenSubKey(subKey);
					bool delete = false;

					if (sk.ValueCount > 0) {
						string[] valueNames = sk.GetValueNames();

						foreach (string valueName in valueNames) {
							if (Microsoft.VisualBasic.Strings.InStr(sk.GetValue(valueName).ToString(), "BettingAssistantBetdaqCom", Microsoft.VisualBasic.CompareMethod.Binary) != 0) {
								delete = true;
							}
						}
					}

					if (delete == true) {
						// Strips the hive prefix so the path is relative to baseKey; path
						// "HKEY_CLASSES_ROOT\CLSID\" plus subKey "{A}" gives "CLSID\{A}".
						string regPath = Microsoft.VisualBasic.Strings.Replace(string.Format("{0}{1}", path, subKey), "HKEY_CLASSES_ROOT\\", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary);
						baseKey.DeleteSubKeyTree(regPath);
						writeLog(string.Format("Deleting {0}{1}", path, subKey));
					}
					else {
						deleteRegistryEntries(sk, baseKey, string.Format("{0}{1}\\", path, subKey));
					}
				}
			}
			catch (System.Exception ex) {
				// A caught exception ends only this level's remaining siblings; the caller's loop
				// moves on.
				writeLog(ex.ToString());
			}
		}

		/// <summary>
		/// install32 and install64 differ only in the Framework folder and the logged label; each
		/// rereads the command line.
		/// </summary>
		static void install32()
		{
			writeLog("");
			string[] args = System.Environment.GetCommandLineArgs();
			bool silent = false;
			if (args.Length >= 3) {
				silent = Microsoft.VisualBasic.CompilerServices.Operators.CompareString(args[2], "/silent", false) == 0;
			}

			writeLog("Registering " + args[1] + " for COM Interop (x86)");

			if (System.IO.File.Exists("C:\\Windows\\Microsoft.NET\\Framework\\v4.0.30319\\Regasm.exe") == false) {
				writeLog("Registration aborted. Regasm.exe Not found.");
				return;
			}

			System.Diagnostics.Process regasm = new System.Diagnostics.Process();
			System.Diagnostics.ProcessStartInfo si = new System.Diagnostics.ProcessStartInfo();
			si.FileName = "C:\\Windows\\Microsoft.NET\\Framework\\v4.0.30319\\Regasm.exe";
			// The argument is forwarded verbatim, so when uninstalling the text containing "/u"
			// reaches regasm too.
			si.Arguments = args[1];
			si.Verb = "runas";
			si.RedirectStandardOutput = true;
			si.RedirectStandardError = true;
			si.UseShellExecute = false;

			if (silent == true) {
				si.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
			}

			regasm.StartInfo = si;
			regasm.OutputDataReceived += outputDataReceived;
			regasm.ErrorDataReceived += outputErrorReceived;
			regasm.Start();
			// Reading both pipes asynchronously before WaitForExit drains them while the tool
			// runs.
			regasm.BeginOutputReadLine();
			regasm.BeginErrorReadLine();
			regasm.WaitForExit();
		}

		static void install64()
		{
			writeLog("");
			string[] args = System.Environment.GetCommandLineArgs();
			bool silent = false;
			if (args.Length >= 3) {
				silent = Microsoft.VisualBasic.CompilerServices.Operators.CompareString(args[2], "/silent", false) == 0;
			}

			writeLog("Registering " + args[1] + " for COM Interop(x64)");

			if (System.IO.File.Exists("C:\\Windows\\Microsoft.NET\\Framework64\\v4.0.30319\\Regasm.exe") == false) {
				writeLog("Registration aborted. Regasm.exe Not found.");
				return;
			}

			System.Diagnostics.Process regasm = new System.Diagnostics.Process();
			System.Diagnostics.ProcessStartInfo si = new System.Diagnostics.ProcessStartInfo();
			si.FileName = "C:\\Windows\\Microsoft.NET\\Framework64\\v4.0.30319\\Regasm.exe";
			si.Arguments = args[1];
			si.Verb = "runas";
			si.RedirectStandardOutput = true;
			si.RedirectStandardError = true;
			si.UseShellExecute = false;

			if (silent == true) {
				si.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
			}

			regasm.StartInfo = si;
			regasm.OutputDataReceived += outputDataReceived;
			regasm.ErrorDataReceived += outputErrorReceived;
			regasm.Start();
			regasm.BeginOutputReadLine();
			regasm.BeginErrorReadLine();
			regasm.WaitForExit();
		}

		static void outputDataReceived(object sender, System.Diagnostics.DataReceivedEventArgs e)
		{
			// A null Data marks the end of the stream and is not logged.
			if (Microsoft.VisualBasic.Information.IsNothing(e.Data) == false) {
				writeLog(e.Data);
			}
		}

		static void outputErrorReceived(object sender, System.Diagnostics.DataReceivedEventArgs e)
		{
			if (Microsoft.VisualBasic.Information.IsNothing(e.Data) == false) {
				writeLog(e.Data);
			}
		}

		static void writeLog(string s)
		{
			System.Console.WriteLine(s);
			sw.WriteLine(s);
		}
	}
}
