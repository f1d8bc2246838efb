// Stand-in for the Windows service manager (System.ServiceProcess.ServiceController), which Mono
// does not implement on Linux. It controls the project's own service exes on this machine:
// <ServiceName>.exe is looked up in $SERVICECONTROLLER_DIR or else beside the loaded assemblies,
// started in the background with mono-service (lock file /tmp/<ServiceName>.service.lock holds its
// pid), stopped with SIGTERM (mono-service then calls the service's OnStop; SIGKILL after 10 s if
// threads keep the process), and reported Running
// while that pid is alive. Only the members the callers use.
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;

namespace ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1, StartPending = 2, StopPending = 3, Running = 4,
        ContinuePending = 5, PausePending = 6, Paused = 7
    }

    public class ServiceController
    {
        string m_name;
        string m_machine;

        /// <summary>A controller whose ServiceName (and MachineName) are set afterwards, as a designer component.</summary>
        public ServiceController() : this("", ".") { }

        public ServiceController(string name) : this(name, ".") { }

        public ServiceController(string name, string machineName)
        {
            m_name = name;
            m_machine = string.IsNullOrEmpty(machineName) ? "." : machineName;
        }

        public string ServiceName { get { return m_name; } set { m_name = value; } }
        public string MachineName { get { return m_machine; } set { m_machine = string.IsNullOrEmpty(value) ? "." : value; } }

        /// <summary>A running service can be stopped.</summary>
        public bool CanStop { get { return Status == ServiceControllerStatus.Running; } }

        /// <summary>Waits (polling) until the service has the status; TimeoutException after the timeout.</summary>
        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            DateTime end = DateTime.Now + timeout;
            while (Status != desiredStatus)
            {
                if (DateTime.Now >= end) throw new System.TimeoutException("Time out has expired and the operation has not been completed.");
                Thread.Sleep(250);
            }
        }

        public ServiceControllerStatus Status
        {
            get { CheckService(); return Pid() > 0 ? ServiceControllerStatus.Running : ServiceControllerStatus.Stopped; }
        }

        public void Start()
        {
            string exe = CheckService();
            if (Pid() > 0)
                throw new InvalidOperationException("Cannot start service " + m_name + " on computer '" + m_machine + "'. An instance of the service is already running.");
            var psi = new ProcessStartInfo("mono-service",
                "-l:" + Quote(LockFile) + " -d:" + Quote(Path.GetDirectoryName(exe)) + " " + Quote(exe));
            psi.UseShellExecute = false;
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var p = Process.Start(psi)) p.WaitForExit(10000);
            for (int i = 0; i < 100 && Pid() <= 0; i++) Thread.Sleep(100);
            if (Pid() <= 0)
                throw new InvalidOperationException("Cannot start service " + m_name + " on computer '" + m_machine + "'.");
        }

        public void Stop()
        {
            CheckService();
            int pid = Pid();
            if (pid <= 0)
                throw new InvalidOperationException("Cannot stop " + m_name + " service on computer '" + m_machine + "'. The service has not been started.");
            Signal("-TERM", pid);
            for (int i = 0; i < 100 && Alive(pid); i++) Thread.Sleep(100);
            // OnStop has run; threads the service left in the foreground keep the process: end it.
            if (Alive(pid)) Signal("-KILL", pid);
            for (int i = 0; i < 50 && Alive(pid); i++) Thread.Sleep(100);
            if (Alive(pid))
                throw new InvalidOperationException("Cannot stop " + m_name + " service on computer '" + m_machine + "'.");
            try { File.Delete(LockFile); } catch { }
        }

        static void Signal(string sig, int pid)
        {
            using (var k = Process.Start(new ProcessStartInfo("kill", sig + " " + pid) { UseShellExecute = false })) k.WaitForExit();
        }

        string LockFile { get { return Path.Combine(Path.GetTempPath(), m_name + ".service.lock"); } }

        // The exe of the service, after checking that the machine is this one.
        string CheckService()
        {
            if (!IsLocal(m_machine))
                throw new InvalidOperationException("Cannot open Service Control Manager on computer '" + m_machine + "'. This operation might require other privileges.");
            string dir = Environment.GetEnvironmentVariable("SERVICECONTROLLER_DIR");
            if (string.IsNullOrEmpty(dir)) dir = AppDomain.CurrentDomain.BaseDirectory;
            string exe = Path.Combine(dir, m_name + ".exe");
            if (!File.Exists(exe))
                throw new InvalidOperationException("Service " + m_name + " was not found on computer '" + m_machine + "'.");
            return exe;
        }

        // The pid in the lock file while that process is alive and runs this service, else 0.
        int Pid()
        {
            try
            {
                int pid;
                if (!int.TryParse(File.ReadAllText(LockFile).Trim(), out pid) || !Alive(pid)) return 0;
                string cmd = File.ReadAllText("/proc/" + pid + "/cmdline");
                return cmd.Contains(m_name + ".exe") ? pid : 0;
            }
            catch { return 0; }
        }

        static bool Alive(int pid) { return Directory.Exists("/proc/" + pid); }

        static bool IsLocal(string machine)
        {
            if (machine == "." || string.Equals(machine, "(LOCAL)", StringComparison.OrdinalIgnoreCase)
                || string.Equals(machine, Environment.MachineName, StringComparison.OrdinalIgnoreCase)
                || string.Equals(machine, "localhost", StringComparison.OrdinalIgnoreCase))
                return true;
            try
            {
                var local = Dns.GetHostAddresses(Dns.GetHostName());
                foreach (var a in Dns.GetHostAddresses(machine))
                {
                    if (IPAddress.IsLoopback(a)) return true;
                    foreach (var l in local) if (l.Equals(a)) return true;
                }
            }
            catch { }
            return false;
        }

        static string Quote(string s) { return s.Contains(" ") ? "\"" + s + "\"" : s; }
    }
}
