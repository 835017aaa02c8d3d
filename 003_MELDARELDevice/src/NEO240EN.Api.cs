using System;
using System.Runtime.Serialization;
using Microsoft.VisualBasic;

namespace MELDAREL.Device
{
    public partial class NEO240EN
    {
        public NEO240EN() { }

        public event data_On_DateEventHandler data_On_Date
        {
            add { data_On_DateEvent = (data_On_DateEventHandler)Delegate.Combine(data_On_DateEvent, value); }
            remove { data_On_DateEvent = (data_On_DateEventHandler)Delegate.Remove(data_On_DateEvent, value); }
        }

        public string NEOLDAWorkingPath { get { return workingPath; } set { workingPath = value; } }
        public bool Connected { get { return NEO240EN_CONECTADO; } }
        public sNEO240EN_NEO_CONFIG NeoConfig { get { return neo; } }
        public bool OnDate(NEO_DATA_VERSIONS group) { return false; }
        public void SetParameterSyncEnable(NEO_DATA_VERSIONS group, bool enable) { }
        public Collection foConnect(string ip, int port, bool broadcastMode, string connectionTag) { return Result(NEO_RESULT.FAIL_TO_CONNECT); }
        public Collection foSetTimeAutoUpdateEnable(bool enable) { return Result(NEO_RESULT.OK); }
        public Collection foSetUdpClientRuntimeMode(bool runtimeMode) { return Result(NEO_RESULT.OK); }
        public void pSetOnline(bool online, int flexDevice, int flexExtension, int maxPingRetries) { }
        public void startVumetersRead(bool localMode) { }
        public void pClose() { }
        public void Dispose() { }
        public void GetObjectData(SerializationInfo info, StreamingContext context) { }
        public Collection foGetZoneVumeter(ushort zone, ref sbyte vum) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foGetSourceVumeter(ushort source, ref sbyte vum) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetZoneMute(ushort zone, bool mute, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetZoneRoute(ushort zone, byte source, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetZoneMultiRoute(ushort[] zones, byte[] sources, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetZoneVolume(ushort[] zones, sbyte[] volumes, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetZoneVolume(ushort zone, sbyte volume, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetSourceMute(ushort source, bool mute, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public Collection foSetSourceVolume(ushort source, sbyte volume, bool wait) { return Result(NEO_RESULT.NOT_CONNECTED); }
        public void EventManagerActivateSubscription(int seconds) { }
        public void EventManagerCancelSubscription() { }
        public static sT_Trigger_COMMAND_UDP fDecodeTrigger(sT_Trigger trigger) { return new sT_Trigger_COMMAND_UDP(); }
        public static Collection foGetNeoModelCodeFromApVer(string apVer, ref int code) { code = 255; return Result(NEO_RESULT.WRONG_PARAMETERS); }
        public static sNEO240EN_DISCOVER_INFO[] fDiscover(string targetAddress = "255.255.255.255", int port = 60000, int timeoutMs = 1000) { return new sNEO240EN_DISCOVER_INFO[0]; }

        private static Collection Result(NEO_RESULT state)
        {
            Collection c = new Collection();
            c.Add(state, "state");
            return c;
        }
    }
}
