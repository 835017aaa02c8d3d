using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading;
using System.Timers;
using MELDAREL.Tools;
using Microsoft.VisualBasic;
using Timer = System.Timers.Timer;

namespace MELDAREL.Device
{
    public partial class NEO240EN
    {
        // Model codes by the model name that starts an application version string; a name
        // followed by "SA" is the standalone version of the model.
        private static readonly Dictionary<string, int> MODEL_CODES = new Dictionary<string, int>
        {
            { "NEO8060", 1 }, { "NEO8060SA", 0 }, { "NEO8120", 9 }, { "NEO8120SA", 8 }
        };

        #region Zones and sources

        public Collection foSetZoneVolume(ushort zone, sbyte volume, bool wait)
        {
            return foSetZoneVolume(new[] { zone }, new[] { volume }, wait);
        }

        public Collection foSetZoneVolume(ushort[] zones, sbyte[] volumes, bool wait)
        {
            return fSetZones(NEO240EN_COMMAND_SET_ZONE_GAIN, zones, volumes, (w, v) => w.Write(v), wait);
        }

        public Collection foSetZoneRoute(ushort zone, byte source, bool wait)
        {
            return foSetZoneMultiRoute(new[] { zone }, new[] { source }, wait);
        }

        public Collection foSetZoneMultiRoute(ushort[] zones, byte[] sources, bool wait)
        {
            return fSetZones(NEO240EN_COMMAND_SET_ZONE_ROUTE, zones, sources, (w, s) => w.Write(s), wait);
        }

        public Collection foSetZoneMute(ushort zone, bool mute, bool wait)
        {
            return fSetZones(NEO240EN_COMMAND_SET_ZONE_MUTE, new[] { zone }, new[] { mute }, (w, m) => w.Write(m), wait);
        }

        public Collection foSetSourceVolume(ushort source, sbyte volume, bool wait)
        {
            return fSet(NEO240EN_COMMAND_SET_SOURCE_VOL, fPayload(w => { w.Write((byte)source); w.Write(volume); }), wait);
        }

        public Collection foSetSourceMute(ushort source, bool mute, bool wait)
        {
            return fSet(NEO240EN_COMMAND_SET_SOURCE_MUTE, fPayload(w => { w.Write((byte)source); w.Write(mute); }), wait);
        }

        public Collection foGetZoneVumeter(ushort zone, ref sbyte vum)
        {
            return fGetVumeter(vumetros.zones, zone, ref vum);
        }

        public Collection foGetSourceVumeter(ushort source, ref sbyte vum)
        {
            return fGetVumeter(vumetros.sources, source, ref vum);
        }

        /// <summary>
        /// Starts reading the vumeters every VUM_READ_PERIOD ms: the zone manager's (all zones of
        /// the system), or with localMode those of the connected device alone.
        /// </summary>
        public void startVumetersRead(bool localMode)
        {
            vumeters_read_mode_local = localMode;
            if (tmrVumetersRead != null) return;
            Timer t = new Timer(VUM_READ_PERIOD);
            t.Elapsed += tmrVumetersRead_Elapsed;
            tmrVumetersRead = t;
            t.Start();
        }

        private void tmrVumetersRead_Elapsed(object sender, ElapsedEventArgs e)
        {
            try
            {
                if (NEO240EN_CONECTADO)
                    fSend(UDP_GET, vumeters_read_mode_local ? NEO240EN_COMMAND_GET_VUMETERS : NEO240EN_COMMAND_GET_ZM_VUMETERS, null);
            }
            catch (Exception)
            {
                // Closed meanwhile.
            }
        }

        private Collection fGetVumeter(sbyte[] values, ushort id, ref sbyte vum)
        {
            vum = -100;
            if (!NEO240EN_CONECTADO) return fResult(NEO_RESULT.NOT_CONNECTED);
            if (values == null) return fResult(NEO_RESULT.TIMEOUT);
            if (id < 1 || id > values.Length) return fResult(NEO_RESULT.WRONG_PARAMETERS);
            vum = values[id - 1];
            return fResult(NEO_RESULT.OK);
        }

        private Collection fSetZones<T>(ushort code, ushort[] zones, T[] values, Action<BinaryWriter, T> writeValue, bool wait)
        {
            if (zones == null || values == null || zones.Length != values.Length || zones.Length == 0)
                return fResult(NEO_RESULT.WRONG_PARAMETERS);
            return fSet(code, fPayload(w =>
            {
                w.Write((ushort)zones.Length);
                for (int i = 0; i < zones.Length; i++)
                {
                    w.Write(zones[i]);
                    writeValue(w, values[i]);
                }
            }), wait);
        }

        /// <summary>
        /// Sends a SET command. Without wait the state is OK once it is sent; with wait it is the
        /// device's answer, or TIMEOUT when none comes within WAIT_DATA_ON_DATE_TIMEOUT ms.
        /// </summary>
        private Collection fSet(ushort code, byte[] payload, bool wait)
        {
            if (!NEO240EN_CONECTADO) return fResult(NEO_RESULT.NOT_CONNECTED);
            if (wait) return fResult(fRequest(UDP_SET, code, payload, WAIT_DATA_ON_DATE_TIMEOUT));
            fSend(UDP_SET, code, payload);
            return fResult(NEO_RESULT.OK);
        }

        #endregion

        #region Event manager

        /// <summary>
        /// Polls the event manager's status (active events, events in execution) with every ping
        /// for the next `seconds` seconds; a later call extends the time.
        /// </summary>
        public void EventManagerActivateSubscription(int seconds)
        {
            NEO240EN_EVENT_SUBSCRIPTION_TIMEOUT = DateTime.Now.AddSeconds(seconds);
            NEO240EN_EVENT_SUBSCRIPTION_ACTIVE = true;
        }

        public void EventManagerCancelSubscription()
        {
            NEO240EN_EVENT_SUBSCRIPTION_ACTIVE = false;
        }

        /// <summary>
        /// The command of a UDP trigger (code starting with TRIGGER_TYPE_UDP): its data is a text
        /// command in double quotes, or hex bytes separated by spaces. Other triggers come back
        /// with their id, name, code and description only.
        /// </summary>
        public static sT_Trigger_COMMAND_UDP fDecodeTrigger(sT_Trigger trigger)
        {
            sT_Trigger_COMMAND_UDP cmd = new sT_Trigger_COMMAND_UDP
            {
                id = trigger.id,
                name = trigger.name,
                code = trigger.code,
                desc = trigger.desc,
                cmd_text = string.Empty,
                cmd_bin = new byte[0]
            };
            if (trigger.code == null || trigger.code.Length == 0 || trigger.code[0] != TRIGGER_TYPE_UDP)
                return cmd;

            string data = (trigger.data ?? string.Empty).Trim();
            if (data.StartsWith("\""))
            {
                cmd.is_text_cmd = true;
                cmd.cmd_text = data.Length > 1 && data.EndsWith("\"") ? data.Substring(1, data.Length - 2) : data.Substring(1);
            }
            else if (data.Length > 0)
            {
                string[] hex = data.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                cmd.cmd_bin = new byte[hex.Length];
                for (int i = 0; i < hex.Length; i++) cmd.cmd_bin[i] = Convert.ToByte(hex[i], 16);
            }
            return cmd;
        }

        #endregion

        #region Models and discovery

        /// <summary>
        /// The model code (VASbridge.DEVICE_MODEL_CODES) of an application version string such as
        /// "NEO8120 v1.24" or "NEO8060SA v1.21" (standalone). An unknown model gives 255 and
        /// WRONG_PARAMETERS.
        /// </summary>
        public static Collection foGetNeoModelCodeFromApVer(string apVer, ref int code)
        {
            string model = (apVer ?? string.Empty).Trim().Split(' ')[0].ToUpperInvariant();
            int found;
            if (MODEL_CODES.TryGetValue(model, out found))
            {
                code = found;
                return fResult(NEO_RESULT.OK);
            }
            code = 255;
            return fResult(NEO_RESULT.WRONG_PARAMETERS);
        }

        /// <summary>
        /// Asks every device at targetAddress (a broadcast address, or one host) for its identity
        /// and returns those that answered within timeoutMs, one per MAC.
        /// </summary>
        public static sNEO240EN_DISCOVER_INFO[] fDiscover(string targetAddress = "255.255.255.255", int port = 60000, int timeoutMs = 1000)
        {
            List<sNEO240EN_DISCOVER_INFO> found = new List<sNEO240EN_DISCOVER_INFO>();
            UDPBroadcast sck = new UDPBroadcast { RemoteHost = targetAddress, RemotePort = port };
            sck.DataArrival += n =>
            {
                byte[] frame = null;
                sck.GetData(ref frame);
                if (frame == null || frame.Length < HEADER_LEN || frame[5] != (byte)NEO_RESULT.OK ||
                    (frame[1] | frame[2] << 8) != NEO240EN_COMMAND_GET_DISCOVER)
                    return;
                try
                {
                    sT_DEVICE_INFO info = fReadDeviceInfo(new BinaryReader(new MemoryStream(frame, HEADER_LEN, frame.Length - HEADER_LEN), Encoding.UTF8));
                    sNEO240EN_DISCOVER_INFO dev = new sNEO240EN_DISCOVER_INFO
                    {
                        ip = sck.RemoteHostIP,
                        mac = BitConverter.ToString(info.mac).Replace('-', ':'),
                        model = info.modelo,
                        place = info.place
                    };
                    lock (found)
                        if (!found.Exists(d => d.mac == dev.mac)) found.Add(dev);
                }
                catch (Exception)
                {
                    // Not a device's answer.
                }
            };
            try
            {
                sck.Bind();
                sck.SendData(fFrame(UDP_GET, NEO240EN_COMMAND_GET_DISCOVER, 0, null));
                Thread.Sleep(timeoutMs);
            }
            finally
            {
                sck.Close();
            }
            lock (found) return found.ToArray();
        }

        #endregion
    }
}
