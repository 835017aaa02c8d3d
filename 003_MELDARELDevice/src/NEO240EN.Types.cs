using System;
using System.Collections.Generic;

namespace MELDAREL.Device
{
    public partial class NEO240EN
    {
        /// <summary>
        /// The "state" entry of every Collection that an fo* call returns. On the wire a reply
        /// carries the same value in its status byte.
        /// </summary>
        public enum NEO_RESULT : byte
        {
            OK = 0,
            EMG_ACTIVE = 1,
            NOT_CONNECTED = 2,
            TIMEOUT = 3,
            FORBIDDEN = 4,
            FAIL_TO_CONNECT = 5,
            WRONG_PARAMETERS = 6
        }

        /// <summary>
        /// Data groups of the device. The device keeps one version byte per group and bumps it when
        /// the group's data change; the ping answer carries all of them. ALL_PARS__VALUE stands
        /// for every group at once. Groups without a name here are reported by the device but
        /// fetched by no GET of this driver.
        /// </summary>
        public enum NEO_DATA_VERSIONS
        {
            ALL_PARS__VALUE = 0,
            DEVICE_INFO__VALUE = 1,
            ZONES_MANAGER__VALUE = 2,          // zones, outputs, zone EMG/FLT/DIS
            ZONES_ROUTING__VALUE = 3,          // zone sources
            ZONES_VTX__VALUE = 4,              // zone volumes
            ZONES_DTX__VALUE = 5,              // zone mutes
            ZONES_NIGHTMODE__VALUE = 6,
            MESSAGE_MIXES_ACTIVE__VALUE = 7,   // effective sources while events play messages
            ACSI_MODE__VALUE = 8,
            VUMETERS_VALUES_VALUE = 9,
            EVENT_MANAGER_COMMANDS__VALUE = 10, // installed triggers
            SYSTEM_STATUS__VALUE = 18,         // system EMG/FLT/DIS
            SOURCES_STATUS__VALUE = 34         // local and CobraNet sources
        }

        /// <summary>Length of the version arrays: the number of version bytes a ping answer holds.</summary>
        public const int NEO_DATA_VERSIONS_COUNT = 40;

        public struct sT_DEVICE_INFO
        {
            public byte[] mac;
            public bool master;
            public string modelo;
            public string place;
            public ushort etxFwVer;
        }

        public struct sT_SYSTEM_STATUS
        {
            public bool EMG_Active;
            public bool FLT_Active;
            public bool DIS_Active;
            public bool ACSI_Mode;
        }

        public struct sT_ZONE
        {
            public ushort id;
            public string name;
            public string desc;
            public byte source;
            public byte effectiveSource;
            public sbyte gain;
            public bool mute;
            public bool emgActive;
            public bool fltActive;
            public bool disarmed;
        }

        public struct sT_SOURCE
        {
            public byte id;
            public string name;
            public string desc;
            public sbyte gain;
            public bool mute;
            public bool hidden;
        }

        public struct sT_OUTPUT
        {
            public ushort zone;
            public sbyte localGain;
        }

        public struct sT_ZONE_MANAGER
        {
            public sT_ZONE[] zones;
            public sT_SOURCE[] sources;
            public sT_SOURCE[] sources_cn;
            public List<sT_OUTPUT> outputs;
        }

        /// <summary>
        /// An installed trigger. For a UDP trigger (code starting with TRIGGER_TYPE_UDP) data holds
        /// its command: a text command in double quotes, or the bytes of a binary one in hex
        /// separated by spaces ("01 A0 FF"). fDecodeTrigger reads it.
        /// </summary>
        public struct sT_Trigger
        {
            public byte id;
            public string code;
            public string name;
            public string desc;
            public bool in_use;
            public string data;
        }

        public struct sT_Trigger_COMMAND_UDP
        {
            public byte id;
            public string name;
            public string code;
            public string desc;
            public bool is_text_cmd;
            public string cmd_text;
            public byte[] cmd_bin;
        }

        public struct sT_EVENT_MANAGER
        {
            public byte[] eActive;
            public byte[] eInExecution;
            public sT_Trigger[] tInstalled;
        }

        public struct sNEO240EN_NEO_CONFIG
        {
            public sT_DEVICE_INFO deviceInfo;
            public sT_SYSTEM_STATUS systemStatus;
            public sT_ZONE_MANAGER zm;
            public sT_EVENT_MANAGER events;
        }

        /// <summary>Last vumeter readings in dB: zones at zone id - 1, sources at source id - 1.</summary>
        public struct sNEO240EN_VUMETERS
        {
            public sbyte[] zones;
            public sbyte[] sources;
        }

        /// <summary>One device that answered fDiscover.</summary>
        public struct sNEO240EN_DISCOVER_INFO
        {
            public string ip;
            public string mac;
            public string model;
            public string place;
        }

        // Types of fields that no job of this driver reads.
        public struct sNEO240EN_SERIAL485_SELFTEST_RESULT { }
        public struct stSUPERVISION_DATA { }
        public struct sCOBRANET_VUMETERS { }
        public struct sNEO240EN_COMM { }
        public struct sNEO240EN_FLEXNET_LINK_MONITOR_NODE { }
        public struct stFIRMWARE_UPDATE_CONTROL { }
        public struct stZM_EXTRA_INFO_CONTROL { }
        public struct stAPP_FEATURES { }
        public enum eUPDATING_STATUS { }
        public struct sUPDATING_ITEM_RESULT { }
        public struct sUDP_FILE_TRANSFER { }
        public struct sUDP_CHECK_FILE_EXISTS { }
        public struct sFW_UPDATE_BUNDLE_FIX_CONTROL { }
        public struct sAUDIO_RECORD_TX_CONTROL { }

        public delegate void evUploadOfflineValuesFinishedEventHandler();
        public delegate void evUploadOfflineValuesAbortedEventHandler();
        public delegate void evUploadOfflineValuesErrorEventHandler();
        public delegate void evUploadOfflineValuesEMGEventHandler();
        public delegate void evUploadOfflineValuesConnectionLostEventHandler();
        public delegate void evUploadOfflineValuesOnDateTimeoutEventHandler();
        public delegate void evUploadOfflineValuesModelMismatchEventHandler();
        public delegate void evUploadOfflineValuesFirmwareVersionUnknownEventHandler();
        public delegate void evUploadOfflineValuesEtxFirmwareVersionNoCompatibleEventHandler();
        public delegate void evUploadOfflineValuesFirmwareErrorFlexnetEventHandler();
    }
}
