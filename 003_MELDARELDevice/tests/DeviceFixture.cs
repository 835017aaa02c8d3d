using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace MELDAREL.Device.Tests
{
    /// <summary>
    /// Starts the device stand-in (stubs/NEOdevice, with its shipped device.txt) under Mono on
    /// loopback ports that are free now, and stops it at the end.
    /// </summary>
    public sealed class DeviceFixture : IDisposable
    {
        public const string Ip = "127.0.0.1";
        public readonly int Port = FreePort();
        public readonly int TriggerPort = FreePort();
        private readonly Process process;

        public DeviceFixture()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "stubs", "NEOdevice", "device.txt")))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
            string stub = Path.Combine(dir, "stubs", "NEOdevice");
            process = Process.Start(new ProcessStartInfo("mono",
                string.Format("\"{0}\" \"{1}\" --port {2} --trigger-port {3}",
                    Path.Combine(stub, "bin", "Debug", "net48", "NEOdevice.exe"), Path.Combine(stub, "device.txt"), Port, TriggerPort))
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true
            });
            string line = process.StandardOutput.ReadLine(); // "NEOdevice ... ready ..."
            if (line == null || !line.Contains("ready")) throw new InvalidOperationException("device stand-in did not start: " + line);
        }

        public NEO240EN Connect()
        {
            NEO240EN neo = new NEO240EN();
            Assert.Equal(NEO240EN.NEO_RESULT.OK, neo.foConnect(Ip, Port, false, "tests")["state"]);
            Assert.True(WaitFor(() => neo.OnDate(NEO240EN.NEO_DATA_VERSIONS.ALL_PARS__VALUE)));
            return neo;
        }

        public static bool WaitFor(Func<bool> condition, int ms = 5000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (!condition())
            {
                if (DateTime.Now > end) return false;
                Thread.Sleep(50);
            }
            return true;
        }

        /// <summary>
        /// A UDP port that no socket holds now, below the kernel's ephemeral range (32768 and up).
        /// Mono binds every socket with address reuse, so the kernel may number a client's socket
        /// with a port a device holds; that client then shares the port and misses the answers.
        /// </summary>
        public static int FreePort()
        {
            string held = File.ReadAllText("/proc/net/udp");
            while (true)
            {
                int port = Interlocked.Increment(ref nextPort);
                if (!held.Contains(":" + port.ToString("X4") + " ")) return port;
            }
        }

        private static int nextPort = 20000 + Process.GetCurrentProcess().Id % 4000 * 3;

        public void Dispose()
        {
            if (!process.HasExited) process.Kill();
            process.Dispose();
        }
    }
}
