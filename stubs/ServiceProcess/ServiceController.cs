// Stand-in for the Windows service manager (System.ServiceProcess), which Mono does not implement.
// Put on MONO_PATH, it replaces Mono's own assembly of that name for update.exe. Each service's
// status lives in the file <name>.status in the folder named by SPM_SERVICES (the temp folder when
// unset); a missing file reads Stopped. Only what update.exe calls is here.
using System;
using System.IO;
using System.Threading;

namespace System.ServiceProcess
{
	public enum ServiceControllerStatus
	{
		Stopped = 1,
		StartPending = 2,
		StopPending = 3,
		Running = 4,
		ContinuePending = 5,
		PausePending = 6,
		Paused = 7
	}

	public class ServiceController
	{
		private readonly string StatusFile;

		public ServiceController(string name)
		{
			string folder = Environment.GetEnvironmentVariable("SPM_SERVICES");
			StatusFile = Path.Combine(string.IsNullOrEmpty(folder) ? Path.GetTempPath() : folder, name + ".status");
		}

		public ServiceControllerStatus Status
		{
			get
			{
				if (!File.Exists(StatusFile)) return ServiceControllerStatus.Stopped;
				return (ServiceControllerStatus)Enum.Parse(typeof(ServiceControllerStatus), File.ReadAllText(StatusFile).Trim());
			}
		}

		public void Stop()
		{
			File.WriteAllText(StatusFile, ServiceControllerStatus.Stopped.ToString());
		}

		public void Start()
		{
			File.WriteAllText(StatusFile, ServiceControllerStatus.Running.ToString());
		}

		public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
		{
			DateTime until = DateTime.UtcNow + timeout;
			while (Status != desiredStatus)
			{
				if (DateTime.UtcNow >= until) throw new TimeoutException("The service did not reach " + desiredStatus + " in time.");
				Thread.Sleep(100);
			}
		}
	}
}
