// Stand-in for the NEO device (the PA/VA controller that the driver NEO240EN talks to): the state of
// one master device, loaded from a plain-text installation file, and its answers to the driver's
// datagrams. Not the device's firmware; it keeps only what the driver reads and sets.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace NEOdevice
{
    internal class Zone
    {
        public ushort Id;
        public string Name = "", Desc = "";
        public byte Source;
        public sbyte Gain;
        public bool Mute, Emg, Flt, Dis;
    }

    internal class Output
    {
        public ushort Zone;
        public sbyte LocalGain;
    }

    internal class Source
    {
        public byte Id;
        public string Name = "", Desc = "";
        public sbyte Gain, Level;
        public bool Mute, Hidden;
    }

    internal class Trigger
    {
        public byte Id, Event;
        public string Code = "", Name = "", Desc = "", Data = "";
        public bool InUse = true;
        public byte[] Command;
    }

    internal class Event
    {
        public byte Id, Source;
        public string Name = "";
        public ushort[] Zones = new ushort[0];
        public int Duration;
        public bool Active, Running;
        public DateTime RunningUntil, Started;
    }

    internal class Device
    {
        // Message kinds, command codes, results and data groups as the driver declares them.
        public const byte UDP_GET = 1, UDP_SET = 2;
        private const ushort GET_PING = 20001, GET_VUMETERS = 20002, GET_SYSTEM_STATUS = 20011,
            GET_NEO_DEVICE_INFO = 20012, GET_DISCOVER = 20015, GET_ZONES_STATUS = 20016, GET_EVENTS_STATUS = 20018,
            GET_INSTALLED_TRIGGERS = 20019, GET_SOURCES_STATUS = 20028, GET_ZM_VUMETERS = 20044;
        private const ushort SET_TIME = 30025, SET_ZONE_GAIN = 30043, SET_ZONE_ROUTE = 30044, SET_ZONE_MUTE = 30045,
            SET_SOURCE_VOL = 30118, SET_SOURCE_MUTE = 30119;
        public const byte OK = 0, EMG_ACTIVE = 1, FORBIDDEN = 4, WRONG_PARAMETERS = 6;
        public const int G_ZONES_MANAGER = 2, G_ROUTING = 3, G_VTX = 4, G_DTX = 5, G_MESSAGE_MIXES = 7, G_ACSI = 8,
            G_VUMETERS = 9, G_SYSTEM_STATUS = 18, G_SOURCES = 34, GROUPS = 40;

        public string Model = "NEO8060", Place = "";
        public byte[] Mac = new byte[6];
        public bool Master = true, Emg, Flt, Dis, Acsi;
        public ushort FwVer;
        public TimeSpan ClockOffset;
        public readonly List<Zone> Zones = new List<Zone>();
        public readonly List<Output> Outputs = new List<Output>();
        public readonly List<Source> Sources = new List<Source>();
        public readonly List<Source> SourcesCn = new List<Source>();
        public readonly List<Trigger> Triggers = new List<Trigger>();
        public readonly List<Event> Events = new List<Event>();
        public readonly Dictionary<string, string> Clients = new Dictionary<string, string>();
        private readonly byte[] versions = Enumerable.Repeat((byte)1, GROUPS).ToArray();

        public void Bump(params int[] groups)
        {
            foreach (int g in groups) versions[g]++;
        }

        #region Installation file

        public static Device Load(string path)
        {
            Device d = new Device();
            int lineNo = 0;
            foreach (string raw in File.ReadAllLines(path))
            {
                lineNo++;
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                string kind;
                Dictionary<string, string> v = ParseLine(line, out kind);
                Func<string, string, string> s = (k, def) => v.ContainsKey(k) ? v[k] : def;
                Func<string, int> n = k => int.Parse(s(k, "0"), CultureInfo.InvariantCulture);
                switch (kind)
                {
                    case "device":
                        d.Model = s("model", d.Model);
                        d.Place = s("place", "");
                        d.Mac = s("mac", "00:00:00:00:00:00").Split(':').Select(h => Convert.ToByte(h, 16)).ToArray();
                        d.Master = n("master") != 0;
                        d.FwVer = (ushort)n("fw");
                        break;
                    case "zone":
                        d.Zones.Add(new Zone { Id = (ushort)n("id"), Name = s("name", ""), Desc = s("desc", ""), Source = (byte)n("source"), Gain = (sbyte)n("gain"), Mute = n("mute") != 0 });
                        break;
                    case "output":
                        d.Outputs.Add(new Output { Zone = (ushort)n("zone"), LocalGain = (sbyte)n("gain") });
                        break;
                    case "source":
                    case "cobranet":
                        (kind == "source" ? d.Sources : d.SourcesCn).Add(new Source { Id = (byte)n("id"), Name = s("name", ""), Desc = s("desc", ""), Gain = (sbyte)n("gain"), Mute = n("mute") != 0, Hidden = n("hidden") != 0, Level = (sbyte)n("level") });
                        break;
                    case "event":
                        d.Events.Add(new Event { Id = (byte)n("id"), Name = s("name", ""), Source = (byte)n("source"), Duration = n("duration"), Active = n("active") != 0, Zones = s("zones", "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(ushort.Parse).ToArray() });
                        break;
                    case "trigger":
                        Trigger t = new Trigger { Id = (byte)n("id"), Code = s("code", ""), Name = s("name", ""), Desc = s("desc", ""), Event = (byte)n("event"), InUse = s("inuse", "1") != "0" };
                        if (v.ContainsKey("text"))
                        {
                            t.Data = "\"" + v["text"] + "\"";
                            t.Command = Encoding.Default.GetBytes(v["text"]);
                        }
                        else if (v.ContainsKey("bin"))
                        {
                            t.Data = v["bin"];
                            t.Command = v["bin"].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Select(h => Convert.ToByte(h, 16)).ToArray();
                        }
                        d.Triggers.Add(t);
                        break;
                    default:
                        throw new FormatException(path + ":" + lineNo + ": unknown item '" + kind + "'");
                }
            }
            return d;
        }

        // "kind key=value key="value with spaces" ..."
        private static Dictionary<string, string> ParseLine(string line, out string kind)
        {
            Dictionary<string, string> values = new Dictionary<string, string>();
            int i = line.IndexOf(' ');
            kind = i < 0 ? line : line.Substring(0, i);
            while (i >= 0 && i < line.Length)
            {
                while (i < line.Length && line[i] == ' ') i++;
                int eq = line.IndexOf('=', i);
                if (eq < 0) break;
                string key = line.Substring(i, eq - i);
                int end;
                string value;
                if (eq + 1 < line.Length && line[eq + 1] == '"')
                {
                    end = line.IndexOf('"', eq + 2);
                    if (end < 0) end = line.Length;
                    value = line.Substring(eq + 2, end - eq - 2);
                    end++;
                }
                else
                {
                    end = line.IndexOf(' ', eq);
                    if (end < 0) end = line.Length;
                    value = line.Substring(eq + 1, end - eq - 1);
                }
                values[key] = value;
                i = end;
            }
            return values;
        }

        #endregion

        #region State

        public Source FindSource(byte id)
        {
            return Sources.Concat(SourcesCn).FirstOrDefault(s => s.Id == id);
        }

        public Zone FindZone(ushort id)
        {
            return Zones.FirstOrDefault(z => z.Id == id);
        }

        /// <summary>The source a zone plays: that of the latest event in execution that covers it, else its own.</summary>
        public byte EffectiveSource(Zone z)
        {
            Event playing = Events.Where(e => e.Running && e.Source != 0 && e.Zones.Contains(z.Id))
                .OrderByDescending(e => e.Started).FirstOrDefault();
            return playing != null ? playing.Source : z.Source;
        }

        private static sbyte Clamp(int db)
        {
            return (sbyte)Math.Max(-100, Math.Min(0, db));
        }

        /// <summary>Source level: its input signal plus its gain; -100 when muted.</summary>
        public sbyte SourceVumeter(Source s)
        {
            return s == null || s.Mute ? (sbyte)-100 : Clamp(s.Level + s.Gain);
        }

        /// <summary>Zone level: its source's level plus the zone gain; -100 when muted or unrouted.</summary>
        public sbyte ZoneVumeter(Zone z)
        {
            byte src = EffectiveSource(z);
            if (z.Mute || src == 0) return -100;
            sbyte level = SourceVumeter(FindSource(src));
            return level == -100 ? (sbyte)-100 : Clamp(level + z.Gain);
        }

        public void StartEvent(Event e)
        {
            e.Active = true;
            e.Running = true;
            e.Started = DateTime.Now;
            e.RunningUntil = e.Started.AddSeconds(e.Duration);
            Bump(G_MESSAGE_MIXES, G_VUMETERS);
        }

        public void StopEvent(Event e)
        {
            e.Active = false;
            e.Running = false;
            Bump(G_MESSAGE_MIXES, G_VUMETERS);
        }

        /// <summary>Ends the execution of events whose time ran out; they stay active.</summary>
        public void Tick()
        {
            foreach (Event e in Events.Where(e => e.Running && DateTime.Now >= e.RunningUntil))
            {
                e.Running = false;
                Bump(G_MESSAGE_MIXES, G_VUMETERS);
            }
        }

        /// <summary>The installed UDP trigger whose command is this datagram, if any.</summary>
        public Trigger MatchTrigger(byte[] data)
        {
            return Triggers.FirstOrDefault(t => t.InUse && t.Code.StartsWith("U") && t.Command != null && t.Command.SequenceEqual(data));
        }

        #endregion

        #region Datagrams

        /// <summary>The answer to one datagram from the driver ([kind][code][seq][status][payload]), or null.</summary>
        public byte[] Handle(byte[] frame, string client)
        {
            if (frame.Length < 6) return null;
            ushort code = (ushort)(frame[1] | frame[2] << 8);
            BinaryReader r = new BinaryReader(new MemoryStream(frame, 6, frame.Length - 6), Encoding.UTF8);
            MemoryStream ms = new MemoryStream();
            BinaryWriter w = new BinaryWriter(ms, Encoding.UTF8);
            byte status = OK;
            Tick();
            if (frame[0] == UDP_GET)
                status = Get(code, r, w, client);
            else if (frame[0] == UDP_SET)
                status = Set(code, r);
            else
                return null;
            w.Flush();
            byte[] answer = new byte[6 + ms.Length];
            Array.Copy(frame, answer, 5);
            answer[5] = status;
            Array.Copy(ms.ToArray(), 0, answer, 6, ms.Length);
            return answer;
        }

        private byte Get(ushort code, BinaryReader r, BinaryWriter w, string client)
        {
            switch (code)
            {
                case GET_PING:
                    bool online = r.ReadBoolean(), runtime = r.ReadBoolean();
                    string tag = r.ReadString();
                    Clients[client] = string.Format("{0} (online {1}, runtime {2})", tag, online, runtime);
                    w.Write((byte)GROUPS);
                    w.Write(versions);
                    break;
                case GET_NEO_DEVICE_INFO:
                case GET_DISCOVER:
                    w.Write(Model);
                    w.Write(Place);
                    w.Write(Mac);
                    w.Write(Master);
                    w.Write(FwVer);
                    break;
                case GET_SYSTEM_STATUS:
                    w.Write(Emg);
                    w.Write(Flt);
                    w.Write(Dis);
                    w.Write(Acsi);
                    break;
                case GET_ZONES_STATUS:
                    w.Write((ushort)Zones.Count);
                    foreach (Zone z in Zones)
                    {
                        w.Write(z.Id);
                        w.Write(z.Name);
                        w.Write(z.Desc);
                        w.Write(z.Source);
                        w.Write(EffectiveSource(z));
                        w.Write(z.Gain);
                        w.Write(z.Mute);
                        w.Write(z.Emg);
                        w.Write(z.Flt);
                        w.Write(z.Dis);
                    }
                    w.Write((ushort)Outputs.Count);
                    foreach (Output o in Outputs)
                    {
                        w.Write(o.Zone);
                        w.Write(o.LocalGain);
                    }
                    break;
                case GET_SOURCES_STATUS:
                    foreach (List<Source> list in new[] { Sources, SourcesCn })
                    {
                        w.Write((byte)list.Count);
                        foreach (Source s in list)
                        {
                            w.Write(s.Id);
                            w.Write(s.Name);
                            w.Write(s.Desc);
                            w.Write(s.Gain);
                            w.Write(s.Mute);
                            w.Write(s.Hidden);
                        }
                    }
                    break;
                case GET_INSTALLED_TRIGGERS:
                    w.Write((byte)Triggers.Count);
                    foreach (Trigger t in Triggers)
                    {
                        w.Write(t.Id);
                        w.Write(t.Code);
                        w.Write(t.Name);
                        w.Write(t.Desc);
                        w.Write(t.InUse);
                        w.Write(t.Data);
                    }
                    break;
                case GET_EVENTS_STATUS:
                    byte[] active = Events.Where(e => e.Active).Select(e => e.Id).ToArray();
                    byte[] running = Events.Where(e => e.Running).Select(e => e.Id).ToArray();
                    w.Write((byte)active.Length);
                    w.Write(active);
                    w.Write((byte)running.Length);
                    w.Write(running);
                    break;
                case GET_ZM_VUMETERS:
                case GET_VUMETERS:
                    w.Write((ushort)Zones.Count);
                    foreach (Zone z in Zones) w.Write(ZoneVumeter(z));
                    int last = Sources.Concat(SourcesCn).Select(s => (int)s.Id).DefaultIfEmpty(0).Max();
                    w.Write((byte)last);
                    for (int id = 1; id <= last; id++) w.Write(SourceVumeter(FindSource((byte)id)));
                    break;
                default:
                    return FORBIDDEN;
            }
            return OK;
        }

        private byte Set(ushort code, BinaryReader r)
        {
            if (code == SET_TIME)
            {
                DateTime t = new DateTime(r.ReadUInt16(), r.ReadByte(), r.ReadByte(), r.ReadByte(), r.ReadByte(), r.ReadByte());
                ClockOffset = t - DateTime.Now;
                return OK;
            }

            if (code == SET_SOURCE_VOL || code == SET_SOURCE_MUTE)
            {
                Source s = FindSource(r.ReadByte());
                if (s == null) return WRONG_PARAMETERS;
                if (Emg) return EMG_ACTIVE;
                if (code == SET_SOURCE_VOL) s.Gain = r.ReadSByte();
                else s.Mute = r.ReadBoolean();
                Bump(G_SOURCES, G_VUMETERS);
                return OK;
            }

            if (code != SET_ZONE_GAIN && code != SET_ZONE_ROUTE && code != SET_ZONE_MUTE) return FORBIDDEN;

            // A zone list: every id and value is checked before any is applied.
            int count = r.ReadUInt16();
            List<KeyValuePair<Zone, byte>> items = new List<KeyValuePair<Zone, byte>>();
            for (int i = 0; i < count; i++)
            {
                Zone z = FindZone(r.ReadUInt16());
                byte value = r.ReadByte();
                if (z == null || (code == SET_ZONE_ROUTE && value != 0 && FindSource(value) == null)) return WRONG_PARAMETERS;
                items.Add(new KeyValuePair<Zone, byte>(z, value));
            }
            if (Emg) return EMG_ACTIVE;
            foreach (KeyValuePair<Zone, byte> item in items)
            {
                if (code == SET_ZONE_GAIN) item.Key.Gain = (sbyte)item.Value;
                else if (code == SET_ZONE_ROUTE) item.Key.Source = item.Value;
                else item.Key.Mute = item.Value != 0;
            }
            Bump(code == SET_ZONE_GAIN ? G_VTX : code == SET_ZONE_ROUTE ? G_ROUTING : G_DTX, G_VUMETERS);
            return OK;
        }

        #endregion
    }
}
