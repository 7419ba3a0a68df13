/*
 * Runs update.exe under mono against a throwaway product folder and checks the files, service
 * state and log it leaves behind. MakeProductFolder lays out a folder with a Temp tree of new
 * files beside older copies. RunUpdate starts the program there with an action argument and
 * returns only the log text written during that run. The service's state is the text of
 * SPMService.status, which the ServiceController stub on MONO_PATH reads and writes in the folder
 * named by SPM_SERVICES.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace update.Tests
{
	public class UpdateTests
	{
		// The test runs from <part>/tests/bin/<Configuration>/net48.
		static readonly DirectoryInfo Output = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/'));
		/// <summary>
		/// Five steps up from the output folder, e.g. /repo/002_update/tests/bin/Debug/net48 goes
		/// through Debug, bin, tests and 002_update to /repo.
		/// </summary>
		static readonly string Root = Output.Parent.Parent.Parent.Parent.Parent.FullName;
		/// <summary>
		/// Uses the tests' own configuration name, e.g. bin/Debug/net48, so update.exe and the stub
		/// are taken from the same kind of build.
		/// </summary>
		static readonly string Bin = Path.Combine("bin", Output.Parent.Name, "net48");
		/// <summary>
		/// The log sits in the shared application data folder, outside any product folder, so it
		/// keeps growing across runs and tests.
		/// </summary>
		static readonly string LogFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SPM", "LogUpdate.txt");

		static string MakeProductFolder()
		{
			// A new GUID per call keeps each test in its own folder.
			string folder = Path.Combine(Path.GetTempPath(), "product-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(folder, "Temp", "sub"));
			Directory.CreateDirectory(Path.Combine(folder, "sub"));
			File.Copy(Path.Combine(Root, "002_update", "src", Bin, "update.exe"), Path.Combine(folder, "update.exe"));
			File.WriteAllText(Path.Combine(folder, "Temp", "new.txt"), "new");
			File.WriteAllText(Path.Combine(folder, "Temp", "sub", "lib.dll"), "lib 2");
			File.WriteAllText(Path.Combine(folder, "sub", "lib.dll"), "lib 1");
			// The update is expected to delete this file rather than move it.
			File.WriteAllText(Path.Combine(folder, "Temp", "vnc_server.exe"), "vnc");
			File.WriteAllText(Path.Combine(folder, "SPMService.status"), "Running");
			return folder;
		}

		static string RunUpdate(string folder, string action)
		{
			// The length before the run marks where this run's lines start; a missing log counts
			// as length zero.
			long logStart = File.Exists(LogFile) ? new FileInfo(LogFile).Length : 0;
			var start = new ProcessStartInfo("mono", "update.exe " + action) { WorkingDirectory = folder, UseShellExecute = false };
			// MONO_IOMAP=all lets Mono resolve Windows-style paths, with backslashes or other
			// letter case, on this file system.
			start.EnvironmentVariables["MONO_IOMAP"] = "all";
			// This makes the stub's System.ServiceProcess load in place of Mono's own.
			start.EnvironmentVariables["MONO_PATH"] = Path.Combine(Root, "stubs", "ServiceProcess", Bin);
			start.EnvironmentVariables["SPM_SERVICES"] = folder;
			using (var update = Process.Start(start))
			{
				// Fails the test if update.exe is still running after 120000 ms.
				Assert.True(update.WaitForExit(120000));
			}
			using (var log = new FileStream(LogFile, FileMode.Open, FileAccess.Read))
			{
				log.Seek(logStart, SeekOrigin.Begin);
				return new StreamReader(log).ReadToEnd();
			}
		}

		[Fact]
		public void UpdateMovesTheNewFilesAndRestartsTheService()
		{
			string folder = MakeProductFolder();
			string client = Path.Combine(folder, "spmclient");
			// /bin/sleep under the name spmclient gives the update a running process by that name.
			// With 300 seconds it outlives the update, so exiting within 5 seconds shows it was
			// killed.
			File.Copy("/bin/sleep", client);
			Process.Start("chmod", "+x " + client).WaitForExit();
			var clientProcess = Process.Start(client, "300");

			string log = RunUpdate(folder, "1");

			Assert.Equal("new", File.ReadAllText(Path.Combine(folder, "new.txt")));
			Assert.Equal("lib 2", File.ReadAllText(Path.Combine(folder, "sub", "lib.dll")));
			Assert.False(File.Exists(Path.Combine(folder, "vnc_server.exe")));
			Assert.False(Directory.Exists(Path.Combine(folder, "Temp")));
			foreach (string platform in new[] { "arm", "arm64", "x64" })
				Assert.True(Directory.Exists(Path.Combine(folder, platform)));
			Assert.True(clientProcess.WaitForExit(5000));
			Assert.Equal("Running", File.ReadAllText(Path.Combine(folder, "SPMService.status")));
			Assert.Contains("Param: 1", log);
			Assert.Contains("Stopping service", log);
			Assert.Contains("Killing client", log);
			Assert.Contains("Copying files", log);
			Assert.Contains("Removing temporary files", log);
			Assert.Contains("Starting service", log);
			// Step lines are what the failed-move test expects, so none may appear in a successful
			// run.
			Assert.DoesNotContain("Step", log);
		}

		[Fact]
		public void AFailedMoveKeepsTheNewFiles()
		{
			string folder = MakeProductFolder();
			// The product folder has no plugins folder, unlike sub, and the test expects Step4-1
			// in the log, the new file still under Temp and the service running again.
			Directory.CreateDirectory(Path.Combine(folder, "Temp", "plugins"));
			File.WriteAllText(Path.Combine(folder, "Temp", "plugins", "new.dll"), "plugin");

			string log = RunUpdate(folder, "1");

			Assert.Contains("Step4-1", log);
			Assert.Equal("plugin", File.ReadAllText(Path.Combine(folder, "Temp", "plugins", "new.dll")));
			Assert.Equal("Running", File.ReadAllText(Path.Combine(folder, "SPMService.status")));
		}

		[Fact]
		public void AnotherActionOnlyLogsIt()
		{
			string folder = MakeProductFolder();

			string log = RunUpdate(folder, "2");

			Assert.True(File.Exists(Path.Combine(folder, "Temp", "new.txt")));
			Assert.Equal("lib 1", File.ReadAllText(Path.Combine(folder, "sub", "lib.dll")));
			Assert.False(Directory.Exists(Path.Combine(folder, "arm")));
			Assert.Equal("Running", File.ReadAllText(Path.Combine(folder, "SPMService.status")));
			Assert.Contains("Param: 2", log);
			Assert.DoesNotContain("Stop service", log);
		}
	}
}
