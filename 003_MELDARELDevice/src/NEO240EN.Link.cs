using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Text;
using System.Threading;
using System.Timers;
using MELDAREL.Tools;
using Microsoft.VisualBasic;
using Timer = System.Timers.Timer;

namespace MELDAREL.Device
{
    /// <summary>
    /// The link with the device. Every datagram, both ways, is
    ///   [0] message kind (UDP_GET or UDP_SET)   [1..2] command code   [3..4] sequence number
    ///   [5] status (a NEO_RESULT in answers, 0 in requests)   [6..] payload
    /// little-endian, with strings as BinaryWriter writes them (length-prefixed UTF-8). The device
    /// answers each request with the same kind, code and sequence number. Payloads:
    ///   GET_PING            request: online, runtime mode (bool), client tag (string)
    ///                       answer: count (byte), one version byte per NEO_DATA_VERSIONS group
    ///   GET_NEO_DEVICE_INFO, GET_DISCOVER   answer: model, place, mac (6 bytes), master (bool), etxFwVer (ushort)
    ///   GET_SYSTEM_STATUS   answer: EMG, FLT, DIS, ACSI mode (bool)
    ///   GET_ZONES_STATUS    answer: count (ushort), per zone id (ushort), name, desc, source,
    ///                       effective source (byte), gain (sbyte), mute, EMG, FLT, disarmed (bool);
    ///                       count (ushort), per output zone (ushort), local gain (sbyte)
    ///   GET_SOURCES_STATUS  answer: two lists (local, CobraNet): count (byte), per source id (byte),
    ///                       name, desc, gain (sbyte), mute, hidden (bool)
    ///   GET_INSTALLED_TRIGGERS  answer: count (byte), per trigger id (byte), code, name, desc, in use (bool), data
    ///   GET_EVENTS_STATUS   answer: count (byte) + ids of active events, count (byte) + ids of events in execution
    ///   GET_ZM_VUMETERS, GET_VUMETERS   answer: count (ushort) + zone dB (sbyte), count (byte) + source dB (sbyte) by source id
    ///   SET_ZONE_GAIN / SET_ZONE_ROUTE / SET_ZONE_MUTE   count (ushort), per zone id (ushort) + gain (sbyte) / source (byte) / mute (bool)
    ///   SET_SOURCE_VOL / SET_SOURCE_MUTE   source id (byte), gain (sbyte) / mute (bool)
    ///   SET_TIME            year (ushort), month, day, hour, minute, second (byte)
    /// </summary>
    public partial class NEO240EN
    {
        private const int HEADER_LEN = 6;
        private const int GET_RETRY_MS = 1000;

        private class PendingAnswer
        {
            public readonly ManualResetEvent Done = new ManualResetEvent(false);
            public NEO_RESULT Status = NEO_RESULT.TIMEOUT;
        }

        private static readonly ushort[] GROUP_GET_COMMAND = fBuildGroupCommands();

        private readonly object linkLock = new object();
        private readonly Dictionary<ushort, PendingAnswer> pendingAnswers = new Dictionary<ushort, PendingAnswer>();
        private readonly Dictionary<ushort, DateTime> pendingGets = new Dictionary<ushort, DateTime>();
        private readonly Dictionary<ushort, byte[]> lastPayloads = new Dictionary<ushort, byte[]>();
        private short[] versionRequested;
        private ushort sequence;
        private string clientTag = string.Empty;
        private bool clientRuntimeMode;
        private int maxPingRetries = MAX_PING_RETRIES;

        public NEO240EN()
        {
            NEO240EN_DATA_VERSION_IN_DLL = new short[NEO_DATA_VERSIONS_COUNT];
            NEO240EN_DATA_VERSION_IN_NEO = new byte[NEO_DATA_VERSIONS_COUNT];
            NEO240EN_DATA_VERSION_SYNC_ENABLE = new bool[NEO_DATA_VERSIONS_COUNT];
            versionRequested = new short[NEO_DATA_VERSIONS_COUNT];
            for (int g = 0; g < NEO_DATA_VERSIONS_COUNT; g++)
                NEO240EN_DATA_VERSION_SYNC_ENABLE[g] = GROUP_GET_COMMAND[g] != 0;
            ResetVersions();
            workingPath = DEFAULT_WORKING_DIRECTORY;
        }

        public event data_On_DateEventHandler data_On_Date
        {
            add { data_On_DateEvent += value; }
            remove { data_On_DateEvent -= value; }
        }

        public string NEOLDAWorkingPath
        {
            get { return workingPath; }
            set { workingPath = value; }
        }

        /// <summary>True from a successful foConnect until pClose, or until maxPingRetries pings in a row go unanswered.</summary>
        public bool Connected
        {
            get { return NEO240EN_CONECTADO; }
        }

        /// <summary>A copy of the driver's image of the device's configuration.</summary>
        public sNEO240EN_NEO_CONFIG NeoConfig
        {
            get { lock (linkLock) return neo; }
        }

        /// <summary>
        /// Opens the link: asks the device for its info until it answers (TRY_MAX tries of TIMEOUT
        /// ms), then pings it every TIMER_PERIOD_NORMAL ms. broadcastMode sends through a socket
        /// allowed to broadcast. The tag names this client to the device in every ping.
        /// </summary>
        public Collection foConnect(string ip, int port, bool broadcastMode, string connectionTag)
        {
            pClose();
            NEO_IP = ip;
            NEO_Port = port;
            NEO240EN_Broadcast_Mode = broadcastMode;
            clientTag = connectionTag ?? string.Empty;
            lock (linkLock)
            {
                neo = new sNEO240EN_NEO_CONFIG();
                vumetros = new sNEO240EN_VUMETERS();
                lastPayloads.Clear();
                pendingGets.Clear();
                ResetVersions();
            }

            try
            {
                Tools.UDP sck = broadcastMode ? new UDPBroadcast() : new Tools.UDP();
                sck.RemoteHost = ip;
                sck.RemotePort = port;
                sck.DataArrival += sckUnicast_DataArrival;
                sckUnicast = sck;
                sck.Bind();

                NEO_RESULT state = NEO_RESULT.TIMEOUT;
                for (int i = 0; i < TRY_MAX && state == NEO_RESULT.TIMEOUT; i++)
                    state = fRequest(UDP_GET, NEO240EN_COMMAND_GET_NEO_DEVICE_INFO, null, TIMEOUT);
                if (state != NEO_RESULT.OK)
                {
                    pClose();
                    return fResult(NEO_RESULT.FAIL_TO_CONNECT);
                }
            }
            catch (Exception)
            {
                pClose();
                return fResult(NEO_RESULT.FAIL_TO_CONNECT);
            }

            NEO240EN_PING_RETRIES = 0;
            NEO240EN_CONECTADO = true;
            tmrPingUnicast = new Timer(TIMER_PERIOD_NORMAL);
            tmrPingUnicast.Elapsed += tmrPingUnicast_Elapsed;
            tmrPingUnicast.Start();
            return fResult(NEO_RESULT.OK);
        }

        /// <summary>Enables or disables the fetching of one data group, or of all with ALL_PARS__VALUE.</summary>
        public void SetParameterSyncEnable(NEO_DATA_VERSIONS group, bool enable)
        {
            lock (linkLock)
            {
                if (group == NEO_DATA_VERSIONS.ALL_PARS__VALUE)
                {
                    for (int g = 0; g < NEO_DATA_VERSIONS_COUNT; g++)
                        NEO240EN_DATA_VERSION_SYNC_ENABLE[g] = enable;
                }
                else
                {
                    NEO240EN_DATA_VERSION_SYNC_ENABLE[(int)group] = enable;
                }
            }
        }

        /// <summary>
        /// True when the driver holds the device's current data of the group; for ALL_PARS__VALUE,
        /// of every enabled group. False until the first ping answer after foConnect.
        /// </summary>
        public bool OnDate(NEO_DATA_VERSIONS group)
        {
            if (!NEO240EN_CONECTADO || !NEO240EN_DATA_ON_DATE) return false;
            lock (linkLock)
            {
                if (group != NEO_DATA_VERSIONS.ALL_PARS__VALUE)
                    return NEO240EN_DATA_VERSION_IN_DLL[(int)group] == NEO240EN_DATA_VERSION_IN_NEO[(int)group];
                for (int g = 1; g < NEO_DATA_VERSIONS_COUNT; g++)
                {
                    if (GROUP_GET_COMMAND[g] != 0 && NEO240EN_DATA_VERSION_SYNC_ENABLE[g] &&
                        NEO240EN_DATA_VERSION_IN_DLL[g] != NEO240EN_DATA_VERSION_IN_NEO[g])
                        return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Whether the device shows this client as online, and the FlexNet node it looks at
        /// (flexDevice, flexExtension: 0, 0 is the connected device itself, the only node this
        /// driver reads). After maxPingRetries pings in a row without answer the link counts as lost.
        /// </summary>
        public void pSetOnline(bool online, int flexDevice, int flexExtension, int maxPingRetries)
        {
            NEO240EN_ONLINE = online;
            this.maxPingRetries = maxPingRetries > 0 ? maxPingRetries : MAX_PING_RETRIES;
        }

        /// <summary>Tells the device, in every ping, whether this client is a runtime (operator) client.</summary>
        public Collection foSetUdpClientRuntimeMode(bool runtimeMode)
        {
            clientRuntimeMode = runtimeMode;
            return fResult(NEO_RESULT.OK);
        }

        /// <summary>When enabled, the device's clock is set to this computer's every TIME_UPDATE_PERIOD_SEG seconds.</summary>
        public Collection foSetTimeAutoUpdateEnable(bool enable)
        {
            enableTimeAutoUpdate = enable;
            neo_device_date_time_last_set = DateTime.MinValue;
            return fResult(NEO_RESULT.OK);
        }

        public void pClose()
        {
            NEO240EN_CONECTADO = false;
            NEO240EN_DATA_ON_DATE = false;
            NEO240EN_EVENT_SUBSCRIPTION_ACTIVE = false;
            foreach (Timer t in new[] { tmrPingUnicast, tmrVumetersRead })
            {
                if (t != null)
                {
                    t.Stop();
                    t.Dispose();
                }
            }
            tmrPingUnicast = null;
            tmrVumetersRead = null;
            Tools.UDP sck = sckUnicast;
            sckUnicast = null;
            if (sck != null)
            {
                sck.DataArrival -= sckUnicast_DataArrival;
                sck.Close();
            }
            lock (linkLock)
            {
                foreach (PendingAnswer p in pendingAnswers.Values) p.Done.Set();
                pendingAnswers.Clear();
            }
        }

        public void Dispose()
        {
            if (_disposed) return;
            pClose();
            _disposed = true;
            GC.SuppressFinalize(this);
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("NEO_IP", NEO_IP);
            info.AddValue("NEO_Port", NEO_Port);
            info.AddValue("NEO240EN_Broadcast_Mode", NEO240EN_Broadcast_Mode);
        }

        private static ushort[] fBuildGroupCommands()
        {
            ushort[] cmd = new ushort[NEO_DATA_VERSIONS_COUNT];
            cmd[(int)NEO_DATA_VERSIONS.DEVICE_INFO__VALUE] = NEO240EN_COMMAND_GET_NEO_DEVICE_INFO;
            cmd[(int)NEO_DATA_VERSIONS.ZONES_MANAGER__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.ZONES_ROUTING__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.ZONES_VTX__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.ZONES_DTX__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.ZONES_NIGHTMODE__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.MESSAGE_MIXES_ACTIVE__VALUE] = NEO240EN_COMMAND_GET_ZONES_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.ACSI_MODE__VALUE] = NEO240EN_COMMAND_GET_SYSTEM_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.SYSTEM_STATUS__VALUE] = NEO240EN_COMMAND_GET_SYSTEM_STATUS;
            cmd[(int)NEO_DATA_VERSIONS.VUMETERS_VALUES_VALUE] = NEO240EN_COMMAND_GET_ZM_VUMETERS;
            cmd[(int)NEO_DATA_VERSIONS.EVENT_MANAGER_COMMANDS__VALUE] = NEO240EN_COMMAND_GET_INSTALLED_TRIGGERS;
            cmd[(int)NEO_DATA_VERSIONS.SOURCES_STATUS__VALUE] = NEO240EN_COMMAND_GET_SOURCES_STATUS;
            return cmd;
        }

        private void ResetVersions()
        {
            for (int g = 0; g < NEO_DATA_VERSIONS_COUNT; g++)
            {
                NEO240EN_DATA_VERSION_IN_DLL[g] = -1;
                NEO240EN_DATA_VERSION_IN_NEO[g] = 0;
                versionRequested[g] = -1;
            }
            NEO240EN_DATA_ON_DATE = false;
        }

        private static Collection fResult(NEO_RESULT state)
        {
            Collection c = new Collection();
            c.Add(state, "state");
            return c;
        }

        private static byte[] fFrame(int kind, ushort code, ushort seq, byte[] payload)
        {
            int len = payload == null ? 0 : payload.Length;
            byte[] frame = new byte[HEADER_LEN + len];
            frame[0] = (byte)kind;
            frame[1] = (byte)code;
            frame[2] = (byte)(code >> 8);
            frame[3] = (byte)seq;
            frame[4] = (byte)(seq >> 8);
            if (len > 0) Buffer.BlockCopy(payload, 0, frame, HEADER_LEN, len);
            return frame;
        }

        private static byte[] fPayload(Action<BinaryWriter> write)
        {
            using (MemoryStream ms = new MemoryStream())
            using (BinaryWriter w = new BinaryWriter(ms, Encoding.UTF8))
            {
                write(w);
                w.Flush();
                return ms.ToArray();
            }
        }

        private ushort fSend(int kind, ushort code, byte[] payload)
        {
            Tools.UDP sck = sckUnicast;
            if (sck == null) throw new InvalidOperationException("Not connected");
            ushort seq;
            lock (linkLock) seq = ++sequence;
            sck.SendData(fFrame(kind, code, seq, payload));
            return seq;
        }

        /// <summary>Sends a request and waits up to timeoutMs for its answer; TIMEOUT if none came.</summary>
        private NEO_RESULT fRequest(int kind, ushort code, byte[] payload, int timeoutMs)
        {
            Tools.UDP sck = sckUnicast;
            if (sck == null) return NEO_RESULT.NOT_CONNECTED;
            PendingAnswer pending = new PendingAnswer();
            ushort seq;
            lock (linkLock)
            {
                seq = ++sequence;
                pendingAnswers[seq] = pending;
            }
            try
            {
                sck.SendData(fFrame(kind, code, seq, payload));
                pending.Done.WaitOne(timeoutMs);
                return pending.Status;
            }
            finally
            {
                lock (linkLock) pendingAnswers.Remove(seq);
                pending.Done.Close();
            }
        }

        private void tmrPingUnicast_Elapsed(object sender, ElapsedEventArgs e)
        {
            try
            {
                if (NEO240EN_PING_RETRIES >= maxPingRetries) NEO240EN_CONECTADO = false;
                NEO240EN_PING_RETRIES++;
                fSend(UDP_GET, NEO240EN_COMMAND_GET_PING, fPayload(w =>
                {
                    w.Write(NEO240EN_ONLINE);
                    w.Write(clientRuntimeMode);
                    w.Write(clientTag);
                }));

                if (NEO240EN_EVENT_SUBSCRIPTION_ACTIVE)
                {
                    if (DateTime.Now > NEO240EN_EVENT_SUBSCRIPTION_TIMEOUT)
                        NEO240EN_EVENT_SUBSCRIPTION_ACTIVE = false;
                    else
                        fSend(UDP_GET, NEO240EN_COMMAND_GET_EVENTS_STATUS, null);
                }

                if (enableTimeAutoUpdate && NEO240EN_CONECTADO &&
                    (DateTime.Now - neo_device_date_time_last_set).TotalSeconds >= TIME_UPDATE_PERIOD_SEG)
                {
                    DateTime now = DateTime.Now;
                    neo_device_date_time_last_set = now;
                    fSend(UDP_SET, NEO240EN_COMMAND_SET_TIME, fPayload(w =>
                    {
                        w.Write((ushort)now.Year);
                        w.Write(new[] { (byte)now.Month, (byte)now.Day, (byte)now.Hour, (byte)now.Minute, (byte)now.Second });
                    }));
                }
            }
            catch (Exception)
            {
                // The link was closed meanwhile, or the send failed: the next tick tries again.
            }
        }

        private void sckUnicast_DataArrival(ushort totalBytes)
        {
            Tools.UDP sck = sckUnicast;
            if (sck == null) return;
            byte[] frame = null;
            sck.GetData(ref frame);
            if (frame == null || frame.Length < HEADER_LEN) return;

            ushort code = (ushort)(frame[1] | frame[2] << 8);
            ushort seq = (ushort)(frame[3] | frame[4] << 8);
            NEO_RESULT status = (NEO_RESULT)frame[5];
            byte[] payload = new byte[frame.Length - HEADER_LEN];
            Buffer.BlockCopy(frame, HEADER_LEN, payload, 0, payload.Length);

            NEO240EN_PING_RETRIES = 0;
            if (sckUnicast != null && NEO240EN_DATA_ON_DATE) NEO240EN_CONECTADO = true;

            bool changed = false;
            if (status == NEO_RESULT.OK)
            {
                try
                {
                    changed = fApplyAnswer(code, payload);
                }
                catch (Exception)
                {
                    // A short or malformed answer changes nothing.
                }
            }

            lock (linkLock)
            {
                PendingAnswer pending;
                if (pendingAnswers.TryGetValue(seq, out pending))
                {
                    pending.Status = status;
                    pending.Done.Set();
                }
            }

            if (changed)
            {
                data_On_DateEventHandler handler = data_On_DateEvent;
                if (handler != null) handler();
            }
        }

        /// <summary>Takes one answer into the driver's data. True when data that callers see changed.</summary>
        private bool fApplyAnswer(ushort code, byte[] payload)
        {
            if (code == NEO240EN_COMMAND_GET_PING)
            {
                fApplyVersions(payload);
                return false;
            }

            BinaryReader r = new BinaryReader(new MemoryStream(payload), Encoding.UTF8);
            lock (linkLock)
            {
                byte[] last;
                bool changed = !(lastPayloads.TryGetValue(code, out last) && fSameBytes(last, payload));
                lastPayloads[code] = payload;
                pendingGets.Remove(code);
                for (int g = 1; g < NEO_DATA_VERSIONS_COUNT; g++)
                {
                    if (GROUP_GET_COMMAND[g] == code && versionRequested[g] >= 0)
                    {
                        NEO240EN_DATA_VERSION_IN_DLL[g] = versionRequested[g];
                        versionRequested[g] = -1;
                    }
                }
                if (!changed) return false;

                switch (code)
                {
                    case NEO240EN_COMMAND_GET_NEO_DEVICE_INFO:
                        neo.deviceInfo = fReadDeviceInfo(r);
                        break;
                    case NEO240EN_COMMAND_GET_SYSTEM_STATUS:
                        neo.systemStatus.EMG_Active = r.ReadBoolean();
                        neo.systemStatus.FLT_Active = r.ReadBoolean();
                        neo.systemStatus.DIS_Active = r.ReadBoolean();
                        neo.systemStatus.ACSI_Mode = r.ReadBoolean();
                        break;
                    case NEO240EN_COMMAND_GET_ZONES_STATUS:
                        fReadZones(r);
                        break;
                    case NEO240EN_COMMAND_GET_SOURCES_STATUS:
                        neo.zm.sources = fReadSources(r);
                        neo.zm.sources_cn = fReadSources(r);
                        break;
                    case NEO240EN_COMMAND_GET_INSTALLED_TRIGGERS:
                        sT_Trigger[] triggers = new sT_Trigger[r.ReadByte()];
                        for (int i = 0; i < triggers.Length; i++)
                        {
                            triggers[i].id = r.ReadByte();
                            triggers[i].code = r.ReadString();
                            triggers[i].name = r.ReadString();
                            triggers[i].desc = r.ReadString();
                            triggers[i].in_use = r.ReadBoolean();
                            triggers[i].data = r.ReadString();
                        }
                        neo.events.tInstalled = triggers;
                        break;
                    case NEO240EN_COMMAND_GET_EVENTS_STATUS:
                        neo.events.eActive = r.ReadBytes(r.ReadByte());
                        neo.events.eInExecution = r.ReadBytes(r.ReadByte());
                        EVENT_MANAGER_DATA_ON_DATE = true;
                        break;
                    case NEO240EN_COMMAND_GET_ZM_VUMETERS:
                    case NEO240EN_COMMAND_GET_VUMETERS:
                        sNEO240EN_VUMETERS vum;
                        vum.zones = fReadSBytes(r, r.ReadUInt16());
                        vum.sources = fReadSBytes(r, r.ReadByte());
                        vumetros = vum;
                        return false; // read many times a second: not worth a data_On_Date
                    default:
                        return false;
                }
                return true;
            }
        }

        /// <summary>Takes the device's versions from a ping answer and asks for every enabled group that is behind.</summary>
        private void fApplyVersions(byte[] payload)
        {
            List<ushort> toGet = new List<ushort>();
            lock (linkLock)
            {
                int n = Math.Min(payload.Length > 0 ? payload[0] : 0, Math.Min(payload.Length - 1, NEO_DATA_VERSIONS_COUNT));
                for (int g = 0; g < n; g++) NEO240EN_DATA_VERSION_IN_NEO[g] = payload[1 + g];
                NEO240EN_DATA_ON_DATE = true;

                for (int g = 1; g < NEO_DATA_VERSIONS_COUNT; g++)
                {
                    ushort code = GROUP_GET_COMMAND[g];
                    if (code == 0 || !NEO240EN_DATA_VERSION_SYNC_ENABLE[g] ||
                        NEO240EN_DATA_VERSION_IN_DLL[g] == NEO240EN_DATA_VERSION_IN_NEO[g])
                        continue;
                    DateTime asked;
                    if (pendingGets.TryGetValue(code, out asked) && (DateTime.Now - asked).TotalMilliseconds < GET_RETRY_MS)
                        continue;
                    pendingGets[code] = DateTime.Now;
                    for (int h = 1; h < NEO_DATA_VERSIONS_COUNT; h++)
                        if (GROUP_GET_COMMAND[h] == code) versionRequested[h] = NEO240EN_DATA_VERSION_IN_NEO[h];
                    toGet.Add(code);
                }
            }
            foreach (ushort code in toGet) fSend(UDP_GET, code, null);
        }

        private void fReadZones(BinaryReader r)
        {
            sT_ZONE[] zones = new sT_ZONE[r.ReadUInt16()];
            for (int i = 0; i < zones.Length; i++)
            {
                zones[i].id = r.ReadUInt16();
                zones[i].name = r.ReadString();
                zones[i].desc = r.ReadString();
                zones[i].source = r.ReadByte();
                zones[i].effectiveSource = r.ReadByte();
                zones[i].gain = r.ReadSByte();
                zones[i].mute = r.ReadBoolean();
                zones[i].emgActive = r.ReadBoolean();
                zones[i].fltActive = r.ReadBoolean();
                zones[i].disarmed = r.ReadBoolean();
            }
            int n = r.ReadUInt16();
            List<sT_OUTPUT> outputs = new List<sT_OUTPUT>(n);
            for (int i = 0; i < n; i++)
            {
                sT_OUTPUT o;
                o.zone = r.ReadUInt16();
                o.localGain = r.ReadSByte();
                outputs.Add(o);
            }
            neo.zm.zones = zones;
            neo.zm.outputs = outputs;
        }

        private static sT_SOURCE[] fReadSources(BinaryReader r)
        {
            sT_SOURCE[] sources = new sT_SOURCE[r.ReadByte()];
            for (int i = 0; i < sources.Length; i++)
            {
                sources[i].id = r.ReadByte();
                sources[i].name = r.ReadString();
                sources[i].desc = r.ReadString();
                sources[i].gain = r.ReadSByte();
                sources[i].mute = r.ReadBoolean();
                sources[i].hidden = r.ReadBoolean();
            }
            return sources;
        }

        private static sT_DEVICE_INFO fReadDeviceInfo(BinaryReader r)
        {
            sT_DEVICE_INFO info;
            info.modelo = r.ReadString();
            info.place = r.ReadString();
            info.mac = r.ReadBytes(6);
            info.master = r.ReadBoolean();
            info.etxFwVer = r.ReadUInt16();
            return info;
        }

        private static sbyte[] fReadSBytes(BinaryReader r, int count)
        {
            byte[] raw = r.ReadBytes(count);
            sbyte[] values = new sbyte[raw.Length];
            Buffer.BlockCopy(raw, 0, values, 0, raw.Length);
            return values;
        }

        private static bool fSameBytes(byte[] a, byte[] b)
        {
            if (a.Length != b.Length) return false;
            for (int i = 0; i < a.Length; i++)
                if (a[i] != b[i]) return false;
            return true;
        }
    }
}
