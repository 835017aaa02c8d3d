// Stand-in for the NEO device (the PA/VA controller that the driver NEO240EN talks to). It behaves
// as one master device on 127.0.0.1 only: it answers the driver's gets, applies its set commands,
// answers discovery, and starts an installed trigger's event when the trigger's command arrives
// on the trigger port.
//
// Usage:  mono NEOdevice.exe [installation file] [--port N] [--trigger-port N]
//   installation file  default: device.txt beside the program (format: see that file)
//   --port             the device's command port, default 60000
//   --trigger-port     the port of UDP trigger commands, default 62000
//
// Commands on standard input, one a line (the device's alarms and modes, as its front panel or
// inputs would raise them):
//   emg on|off            system emergency          emg <zone> on|off   emergency of one zone
//   flt on|off            system fault              flt <zone> on|off   fault of one zone
//   dis on|off            system disarmed           dis <zone> on|off   zone disarmed
//   acsi on|off           ACSI mode
//   event <id> start|stop start an event (as its trigger would) or stop it
//   status                print the state
//   quit                  end the program
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace NEOdevice
{
    internal static class Program
    {
        private static Device device;

        private static int Main(string[] args)
        {
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "device.txt");
            int port = 60000, triggerPort = 62000;
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--port" && i + 1 < args.Length) port = int.Parse(args[++i]);
                else if (args[i] == "--trigger-port" && i + 1 < args.Length) triggerPort = int.Parse(args[++i]);
                else file = args[i];
            }

            device = Device.Load(file);
            UdpClient commands = new UdpClient(new IPEndPoint(IPAddress.Loopback, port));
            UdpClient triggers = new UdpClient(new IPEndPoint(IPAddress.Loopback, triggerPort));
            new Thread(() => Serve(commands, false)) { IsBackground = true }.Start();
            new Thread(() => Serve(triggers, true)) { IsBackground = true }.Start();
            Console.WriteLine("NEOdevice {0} ready on 127.0.0.1:{1}, triggers on {2} ({3})", device.Model, port, triggerPort, file);

            string line;
            while ((line = Console.ReadLine()) != null)
            {
                if (line.Trim() == "quit") return 0;
                lock (device) Console.WriteLine(Command(line.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)));
            }
            Thread.Sleep(Timeout.Infinite); // no console: run until stopped
            return 0;
        }

        private static void Serve(UdpClient udp, bool triggerPort)
        {
            while (true)
            {
                IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                byte[] data;
                try
                {
                    data = udp.Receive(ref from);
                }
                catch (SocketException)
                {
                    continue; // an ICMP error from an earlier answer
                }
                lock (device)
                {
                    if (triggerPort)
                    {
                        Trigger t = device.MatchTrigger(data);
                        Event e = t == null ? null : device.Events.FirstOrDefault(ev => ev.Id == t.Event);
                        if (e != null)
                        {
                            device.StartEvent(e);
                            Console.WriteLine("trigger {0}: event {1} '{2}' started", t.Code, e.Id, e.Name);
                        }
                        continue;
                    }
                    byte[] answer;
                    try
                    {
                        answer = device.Handle(data, from.ToString());
                    }
                    catch (Exception)
                    {
                        answer = null; // a short or malformed datagram
                    }
                    if (answer != null) udp.Send(answer, answer.Length, from);
                }
            }
        }

        private static string Command(string[] w)
        {
            if (w.Length == 0) return "";
            bool on = w[w.Length - 1] == "on" || w[w.Length - 1] == "start";
            bool off = w[w.Length - 1] == "off" || w[w.Length - 1] == "stop";
            switch (w[0])
            {
                case "emg":
                case "flt":
                case "dis":
                    if (w.Length == 2 && (on || off))
                    {
                        if (w[0] == "emg") device.Emg = on;
                        else if (w[0] == "flt") device.Flt = on;
                        else device.Dis = on;
                        device.Bump(Device.G_SYSTEM_STATUS);
                        return "system " + w[0] + " " + (on ? "on" : "off");
                    }
                    ushort id;
                    Zone z = w.Length == 3 && (on || off) && ushort.TryParse(w[1], out id) ? device.FindZone(id) : null;
                    if (z == null) break;
                    if (w[0] == "emg") z.Emg = on;
                    else if (w[0] == "flt") z.Flt = on;
                    else z.Dis = on;
                    device.Bump(Device.G_ZONES_MANAGER);
                    return "zone " + z.Id + " " + w[0] + " " + (on ? "on" : "off");
                case "acsi":
                    if (w.Length != 2 || !(on || off)) break;
                    device.Acsi = on;
                    device.Bump(Device.G_ACSI);
                    return "acsi " + (on ? "on" : "off");
                case "event":
                    byte eid;
                    Event e = w.Length == 3 && (on || off) && byte.TryParse(w[1], out eid) ? device.Events.FirstOrDefault(ev => ev.Id == eid) : null;
                    if (e == null) break;
                    if (on) device.StartEvent(e);
                    else device.StopEvent(e);
                    return "event " + e.Id + (on ? " started" : " stopped");
                case "status":
                    device.Tick();
                    return string.Format("{0} '{1}' EMG {2} FLT {3} DIS {4} ACSI {5}\n", device.Model, device.Place, device.Emg, device.Flt, device.Dis, device.Acsi) +
                        string.Join("\n", device.Zones.Select(x => string.Format("zone {0} '{1}' source {2} (plays {3}) gain {4} mute {5} EMG {6} FLT {7} DIS {8} vu {9}",
                            x.Id, x.Name, x.Source, device.EffectiveSource(x), x.Gain, x.Mute, x.Emg, x.Flt, x.Dis, device.ZoneVumeter(x)))) + "\n" +
                        string.Join("\n", device.Sources.Concat(device.SourcesCn).Select(s => string.Format("source {0} '{1}' gain {2} mute {3}", s.Id, s.Name, s.Gain, s.Mute))) + "\n" +
                        string.Join("\n", device.Events.Select(x => string.Format("event {0} '{1}' active {2} in execution {3}", x.Id, x.Name, x.Active, x.Running))) + "\n" +
                        string.Join("\n", device.Clients.Select(c => "client " + c.Key + ": " + c.Value));
            }
            return "? emg|flt|dis [zone] on|off, acsi on|off, event <id> start|stop, status, quit";
        }
    }
}
