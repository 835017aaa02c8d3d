/*
 * Declares the shared constants, state fields and delegate types of the NEO240EN device class, and
 * holds no methods. The constants fall into numeric blocks: wire commands (GET 20001-20065, SET
 * 30000-30230, file transfer 40000-40009, notifications 50001-50005, access 65001-65003), log and
 * error codes paired with display text, size and range limits, and the bit encodings of the event
 * manager. The fields hold the unicast, broadcast and NTP UDP sockets, four timers, two threads,
 * three command queues each with a semaphore of matching name, and cached device data. The Timer
 * alias settles the clash between System.Threading.Timer and System.Timers.Timer, since both
 * namespaces are imported.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO.Ports;
using System.Runtime.Serialization;
using System.Security.Cryptography;
using System.Threading;
using System.Timers;
using MELDAREL.Tools;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Timer = System.Timers.Timer;

namespace MELDAREL.Device
{
    [Serializable]
    public partial class NEO240EN : IDisposable, ISerializable
    {
        // Opening a device with smartkey
        public enum eOPEN_RESULT
        {
            /// <summary>
            /// OPEN_OK is the only member given an explicit value, so the others count up from it
            /// in declaration order: OPEN_ONLINE_ERROR is 1, OPEN_CONNECTION_ERROR is 2, and the
            /// broadcast, unicast and unauthorized authentication failures are 3, 4 and 5.
            /// Inserting or reordering members shifts every later number, which matters wherever a
            /// result is stored or compared as an integer. A default-initialised eOPEN_RESULT is
            /// OPEN_OK, because the default of any enum is 0.
            /// </summary>
            OPEN_OK = 0,
            OPEN_ONLINE_ERROR,
            OPEN_CONNECTION_ERROR,
            /// <summary>
            /// The three authentication outcomes stay distinct so a caller can tell the broadcast
            /// path, the unicast path and an outright refusal apart. They are the last three
            /// members, so a single test such as result &gt;= OPEN_AUTENTICATION_ERROR_BROADCAST
            /// groups them.
            /// </summary>
            OPEN_AUTENTICATION_ERROR_BROADCAST,
            OPEN_AUTENTICATION_ERROR_UNICAST,
            OPEN_AUTENTICATION_ERROR_UNAUTHORIZED
        }

        // 1-> ADAU IN, 2-> ADAU OUT
        public const byte ADAU_IN = 1;
        /// <summary>
        /// ADAU_IN and ADAU_OUT select one of two directions with the byte values 1 and 2. A byte
        /// of 0, or any value above 2, matches neither constant, so a selector byte only means
        /// something once it equals one of the two.
        /// </summary>
        public const byte ADAU_OUT = 2;

        // device types to use at the FEATURE_SMARTCONNECT field, in order to retrieve supported extensions
        public const string DEVICE_NEO_MASTER_TYPE = "neomaster";
        /// <summary>
        /// Each device-type string has a byte code beside it, numbered 1 to 4 in declaration order:
        /// neomaster 1, neoextension 2, mps8z 3, fpmic 4. A string and its code have to change
        /// together for a mapping between them to stay correct. The strings are lowercase, and
        /// default string equality in .NET is ordinal and case-sensitive, so "NeoMaster" would not
        /// equal DEVICE_NEO_MASTER_TYPE.
        /// </summary>
        public const byte DEVICE_NEO_MASTER_TYPE_CODE = 1;
        public const string DEVICE_NEO_EXTENSION_TYPE = "neoextension";
        public const byte DEVICE_NEO_EXTENSION_TYPE_CODE = 2;
        public const string DEVICE_MPS8Z_TYPE = "mps8z";
        public const byte DEVICE_MPS8Z_TYPE_CODE = 3;
        public const string DEVICE_FPMIC_TYPE = "fpmic";
        public const byte DEVICE_FPMIC_TYPE_CODE = 4;

        /// <summary>
        /// A bare relative folder name. A relative path handed to the file APIs resolves against
        /// the process's current directory, not the assembly's location, unless it is first
        /// combined with an absolute base path.
        /// </summary>
        private const string DEFAULT_WORKING_DIRECTORY = "work";
        /// <summary>
        /// TIMER_PERIOD_FAST (5) and TIMER_PERIOD_NORMAL (200) are milliseconds, the unit
        /// System.Timers.Timer.Interval takes, in a 40-to-1 ratio. On Windows the default system
        /// timer resolution is about 15.6 ms, so a 5 ms interval usually fires at that coarser step
        /// rather than 200 times a second. Elapsed handlers run on thread-pool threads, so any
        /// state they touch can be shared with other threads.
        /// </summary>
        private const int TIMER_PERIOD_FAST = 5;
        private const int TIMER_PERIOD_NORMAL = 200;

        // udp files
        private const int UDP_FILE_TIMER_PERIOD = 10;
        /// <summary>
        /// Only a base name. The instance field UDP_FILE_LOCAL_TEMP_FILENAME further down is a
        /// separate, writable string, so the local temporary path can differ from this constant and
        /// between instances.
        /// </summary>
        private const string UDP_FILE_TEMP_FILENAME_BASE = "temp.tmp";
        /// <summary>
        /// Counted in periods of the 10 ms UDP_FILE_TIMER_PERIOD declared just above, a 1000 ms
        /// timeout is 100 periods. If the period became 20 ms the same timeout would be 50 periods,
        /// so the two constants are linked whenever one is expressed in terms of the other.
        /// </summary>
        private const int UDP_FILE_TIMEOUT = 1000;

        /// <summary>
        /// 2000 ms is ten NORMAL periods of 200 ms and twice UDP_FILE_TIMEOUT. Mutex.WaitOne(int)
        /// takes a millisecond count of this kind and returns false, rather than throwing, when the
        /// time runs out without the mutex being acquired.
        /// </summary>
        private const int WAIT_DATA_ON_DATE_TIMEOUT = 2000;
        /// <summary>
        /// A 200 ms period gives five vumeter reads per second. The SIME variant, 1000 ms, gives
        /// one read per second, a fifth of the rate.
        /// </summary>
        private const int VUM_READ_PERIOD = 200;

        private const int VUM_READ_PERIOD_FROM_SIME = 1000;
        /// <summary>
        /// 500 ms is two sends per second, between the 200 ms vumeter period and the 1000 ms SIME
        /// vumeter period.
        /// </summary>
        private const int SET_REMOTE_APP_FEATURES_PERIOD = 500;

        private const int TIMEOUT = 100;

        private const int MAX_PING_RETRIES = 100;

        /// <summary>
        /// The SIME retry limit of 50 is half of MAX_PING_RETRIES (100). NEO240EN_PING_RETRIES is
        /// declared uint, and comparing a uint with an int constant promotes both operands to long
        /// in C#, which gives the expected result for these positive limits.
        /// </summary>
        private const int MAX_PING_RETRIES_FROM_SIME = 50;

        // 1024 bytes de datos por cada chache
        private const int UDP_FILE_FRAME_SIZE = 1024;

        /// <summary>
        /// Unlike the millisecond constants around it, this value is in seconds, as the _SEG suffix
        /// says. As a timer interval it has to be multiplied by 1000, giving 60000 ms.
        /// </summary>
        private const int TIME_UPDATE_PERIOD_SEG = 60;

        /// <summary>
        /// Written in constant style but declared as a mutable instance string with no initialiser,
        /// so it is null until assigned and can hold a different value in each instance.
        /// </summary>
        private string EXTRA_INFO_FILENAME;

        /// <summary>
        /// These short-typed limits widen implicitly to int when compared with string.Length.
        /// Generic names allow 32 characters and descriptions 64, while the audio record name and
        /// description limits below are 31 each.
        /// </summary>
        public const short MAX_NAME_LEN = 32;
        public const short MAX_DESC_LEN = 64;
        public const short MAX_AUDIO_RECORD_NAME_LEN = 31;
        public const short MAX_AUDIO_RECORD_DESC_LEN = 31;
        public const short MAX_VCC_INFO_LEN = 64;

        // acsi
        public const ushort ACSI_MAX_DEVICES = 8;
        /// <summary>
        /// The ACSI limits multiply out to the full button space: 9 boards x 8 buttons gives 72
        /// buttons per device, each mapping up to 8 zones, so one device holds up to 576
        /// button-zone links and 8 devices up to 4608. A table sized from these constants grows by
        /// these products if any one of them rises.
        /// </summary>
        public const ushort ACSI_MAX_BOARDS = 9;
        public const ushort ACSI_BTN_PER_BOARD = 8;
        public const ushort ACSI_MAX_ZONES_PER_BTN = 8;
        /// <summary>
        /// ACSI descriptions allow 64 characters, twice the 32 of ACSI2_MAX_DESC_LEN, so a
        /// description moved from the first scheme to the second can exceed the second's limit.
        /// </summary>
        public const ushort ACSI_MAX_DESC_LEN = 64;

        /// <summary>
        /// acsi.bin is the ACSI configuration name. Its 0x1234 marker (4660 decimal) and version 4
        /// differ from the 0x4321 marker and version 7 declared with events.bin, so the two kinds
        /// of stored configuration carry distinct identifiers.
        /// </summary>
        private const string ACSI_CONFIG_FILENAME = "acsi.bin";
        private const ushort ACSI_CONFIG_MAGIC_NUMBER = 0x1234;
        private const ushort ACSI_CONFIG_PARAMETER_VERSION = 4;

        // acsi2
        public const ushort ACSI2_MAX_SLAVE_DEVICES = 32;
        /// <summary>
        /// ACSI2 allows 32 slave devices, four times the 8 of ACSI_MAX_DEVICES. The per-device
        /// error code blocks further down (MIC, LINK and LOCAL_FLT) are each 32 codes wide, one
        /// code per slave.
        /// </summary>
        public const ushort ACSI2_MAX_DESC_LEN = 32;
        /// <summary>
        /// The custom priority range 0..255 covers every value of a byte, so for a byte-typed
        /// priority a check against these two limits is always true; the limits only reject
        /// anything when the value arrives in a wider type such as int.
        /// </summary>
        public const byte ACSI2_MIN_CUSTOM_PRIO = 0;
        public const byte ACSI2_MAX_CUSTOM_PRIO = 255;

        /// <summary>
        /// Two version numbers, one for the whole ACSI2 configuration and one for each device's
        /// configuration, both currently 1, so each layout carries its own number.
        /// </summary>
        private const ushort ACSI2_CONFIG_STRUCT_VERSION = 1;
        private const ushort ACSI2_DEVICE_CONFIG_STRUCT_VERSION = 1;

        /// <summary>
        /// Each ACSI2 device can hold up to 64 buttons, fewer than the 72 per device that the first
        /// ACSI scheme allows through 9 boards of 8 buttons.
        /// </summary>
        public const ushort ACSI2_MAX_DEVICE_BUTTONS = 64;

        // explicit network (else first source allowed)
        public const int ZONE_MANAGER_FIRST_SOURCE_COBRANET = 9;
        /// <summary>
        /// Zone manager sources are numbered so that Cobranet sources begin at 9 and take up to 56
        /// numbers, ending at 9 + 56 - 1 = 64, while hidden sources begin at 101. Numbers 65 to 100
        /// fall in neither named range.
        /// </summary>
        public const int ZONE_MANAGER_FIRST_SOURCE_HIDDEN = 101;
        public const int ZONE_MANAGER_MAX_COBRANET_SOURCES = 56;

        // cobranet
        public const int COBRANET_BUNDLE_MIN_VALUE = 1;
        /// <summary>
        /// Bundle numbers run 1..65535, so bundle 0 is excluded and the upper bound equals
        /// ushort.MaxValue; held as int, a value one past the limit can still be represented and
        /// rejected before any narrowing. The default broadcast bundle, 100, is inside that range,
        /// and each bundle carries 1..8 channels.
        /// </summary>
        public const int COBRANET_BUNDLE_MAX_VALUE = 65535;
        public const int COBRANET_BUNDLE_CH_MIN_VALUE = 1;
        public const int COBRANET_BUNDLE_CH_MAX_VALUE = 8;
        public const int COBRANET_BUNDLE_BROADCAST_DEFAULT = 100;

        // Grupos
        public const ushort GROUPS_MAX_COUNT = 64;
        /// <summary>
        /// Group configuration sizes: up to 64 groups, each at most 1024 bytes of which 32 are
        /// header, leaving 992 bytes for the body, with all groups together capped at 4000 bytes.
        /// Because 64 x 1024 = 65536 is far above 4000, the total cap binds first: three groups at
        /// the full 1024 bytes take 3072, and a fourth would reach 4096.
        /// </summary>
        public const ushort GROUPS_MAX_TOTAL_CONFIG_SIZE = 4000;
        public const ushort GROUPS_MAX_CONFIG_SIZE = 1024;
        public const ushort GROUPS_HEADER_CONFIG_SIZE = 32;
        /// <summary>
        /// Group IDs run 1..255, so 0 is not a valid ID, and 255 IDs are available for at most 64
        /// groups, so IDs need not be consecutive. Nesting is capped at 5 levels, which bounds the
        /// depth of any walk through nested groups on data that respects the limit.
        /// </summary>
        public const ushort GROUPS_MIN_ID = 1;
        public const ushort GROUPS_MAX_ID = 255;
        public const ushort GROUPS_MAX_DESC_LEN = 64;
        public const ushort GROUPS_MAX_NESTING_LEVEL = 5;

        // network AES4416
        public const ushort AES_DEFAULT_STREAMS_COUNT = 255;
        /// <summary>
        /// The default AES stream set spans IDs 1..255, and count = last - first + 1 = 255 - 1 + 1
        /// = 255, so the three defaults agree with each other. Up to 16 custom streams can be added
        /// on top.
        /// </summary>
        public const ushort AES_DEFAULT_STREAMS_FIRST_ID = 1;
        public const ushort AES_DEFAULT_STREAMS_LAST_ID = 255;
        public const ushort AES_MAX_CUSTOM_STREAMS = 16;
        public const ushort AES_DEFAULT_UDP_PORT = 5004;
        public const byte AES_DEFAULT_STREAM_IP_1 = 239;
        public const byte AES_DEFAULT_STREAM_IP_3 = 1;
        public const byte AES_DEFAULT_STREAM_IP_4 = 100;

        /// <summary>
        /// zminfo.txt is the zone-manager extra-info name; the import name declared further down is
        /// the same name with a leading underscore, _zminfo.txt, so the two never collide in one
        /// folder.
        /// </summary>
        private const string ZM_EXTRA_INFO_FILENAME = "zminfo.txt";

        // network VLANs
        public const ushort VLAN_MIN_ID = 1;
        /// <summary>
        /// VLAN IDs run 1..4095, the range of the 12-bit 802.1Q VLAN identifier with 0 left out.
        /// The defaults put data on VLAN 1 and audio on VLAN 2, so the two defaults never coincide.
        /// </summary>
        public const ushort VLAN_MAX_ID = 4095;
        public const ushort VLAN_DATOS_DEFAULT = 1;
        public const ushort VLAN_AUDIO_DEFAULT = 2;

        // inputs
        public const sbyte PRIO_IN_MIN_VOL = -100;
        /// <summary>
        /// Priority input volume spans -100..+12, 113 integer steps, inside sbyte's -128..127.
        /// ZM_VA_VOLUME_DISABLED at -101 sits one below this lower bound, so it cannot be mistaken
        /// for an allowed volume.
        /// </summary>
        public const sbyte PRIO_IN_MAX_VOL = +12;

        /// <summary>
        /// The slave limit of 127 equals sbyte.MaxValue, so a slave count fits either a byte or an
        /// sbyte.
        /// </summary>
        public const ushort FLEXNET_MAX_SLAVES = 127;

        /// <summary>
        /// System-wide limits: 1024 ECI inputs here and 1024 zone-manager zones a few declarations
        /// below, both 2^10.
        /// </summary>
        public const ushort MAX_SYSTEM_ECI_INPUTS = 1024;
        /// <summary>
        /// fleximp.bin is the base name for flexnet import data. NEO_FLEX_IMPORT_LOCAL_FILENAME, an
        /// instance field further down, holds the local path and can differ from this constant.
        /// </summary>
        private const string NEO_FLEX_IMPORT_FILENAME = "fleximp.bin";
        private const string ZM_EXTRA_INFO_IMPORT_FILENAME = "_zminfo.txt";

        public const ushort ZM_MAX_ZONES_COUNT = 1024;

        /// <summary>
        /// A volume of -101 marks a disabled VA volume. It lies outside every range accepted by the
        /// volume limits above, so a value of -101 read back denotes a state, not a level.
        /// </summary>
        private const sbyte ZM_VA_VOLUME_DISABLED = -101;

        /// <summary>
        /// At 48000 Hz a millisecond is 48 samples, so one delay block at its 24 ms maximum holds
        /// 24 x 48 = 1152 samples.
        /// </summary>
        public const int ADAU_SAMPLE_RATE = 48000;
        public const int ADAU_NUM_BLOCKS_DELAYS = 6;
        public const int ADAU_MAX_BLOCK_DELAY_MS = 24;  // maximo delay soportado por un bloque
        public const int ADAU_NUM_DELAY_OUTPUTS = 4; // cada salida tiene un delay setteable
        /// <summary>
        /// The total is derived rather than set: 6 blocks x 24 ms = 144 ms, which is 6912 samples
        /// at 48 kHz. Raising either the block count or the per-block maximum raises this limit
        /// with it, while ADAU_NUM_DELAY_OUTPUTS (4) is independent of both.
        /// </summary>
        public const int ADAU_MAX_TOTAL_DELAY_MS = ADAU_NUM_BLOCKS_DELAYS * ADAU_MAX_BLOCK_DELAY_MS;
        // modbus
        public const int  MODBUS_TCP_DEFAULT_PORT = 502;
        /// <summary>
        /// 502 is the registered Modbus TCP port. The link timeout is in seconds (120 s, two
        /// minutes), the default RTU slave address 11 lies inside the 1..247 range below, and the
        /// default access level is 2.
        /// </summary>
        public const int  MODBUS_DEFAULT_LINK_TIMEOUT_SEG = 120;
        public const int  MODBUS_RTU_DEFAULT_SLAVE_ADDR = 11;
        public const int  MODBUS_DEFAULT_ACCESS_LEVEL = 2;
        /// <summary>
        /// The Modbus mode is one of three ints, 0 disabled, 1 RTU and 2 TCP; any other value
        /// matches none of them.
        /// </summary>
        public const int  MODBUS_DISABLED_MODE = 0;
        public const int  MODBUS_RTU_MODE      = 1;       
        public const int  MODBUS_TCP_MODE      = 2;
        /// <summary>
        /// TCP ports 1..65535 leave out port 0, which cannot be used as a fixed listening port. RTU
        /// addresses 1..247 follow the Modbus serial rule in which 0 is the broadcast address and
        /// 248..255 are reserved.
        /// </summary>
        public const int  MODBUS_TCP_PORT_MAX_VALUE = 65535;
        public const int  MODBUS_TCP_PORT_MIN_VALUE =  1;
        public const int  MODBUS_RTU_ADDR_MAX_VALUE = 247;
        public const int  MODBUS_RTU_ADDR_MIN_VALUE = 1;        

        // acsinet
        public const int ACSINET_CONCURRENCY_MIN_VALUE = 1;
        /// <summary>
        /// ACSINet concurrency runs 1..16. Block addresses run 0..128 inclusive, 129 values, so
        /// unlike most ranges here this one includes 0.
        /// </summary>
        public const int ACSINET_CONCURRENCY_MAX_VALUE = 16;
        public const int ACSINET_BLOCK_ADDR_MIN_VALUE = 0;
        public const int ACSINET_BLOCK_ADDR_MAX_VALUE = 128;
        /// <summary>
        /// The three flexnet flags are single bits 0x01, 0x02 and 0x04 and combine by OR: a device
        /// that has a backup config and is itself the backup carries 0x03, and one flag is tested
        /// with (cfg &amp; flag) != 0. ACSINET_CFG_SENDER_LINK_SUPERVISION reuses 0x01, so it
        /// belongs to a different flag field; OR-ed into the same value it would be
        /// indistinguishable from HAS_BACKUP_CFG.
        /// </summary>
        public const int ACSINET_CFG_FLEXNET_HAS_BACKUP_CFG    = 0x01;       
        public const int ACSINET_CFG_FLEXNET_IS_BACKUP_DEVICE  = 0x02;
        public const int ACSINET_CFG_FLEXNET_DEVICE_HIBERNATING = 0x04;
        public const int ACSINET_CFG_SENDER_LINK_SUPERVISION   = 0x01;       

        /// <summary>
        /// Each command queue declared further down has a semaphore with the same suffix: Set, Get
        /// and GetPrio. A System.Threading.Semaphore is not owned by a thread, so a release may
        /// come from a thread other than the one that waited, and releasing past its maximum count
        /// throws SemaphoreFullException.
        /// </summary>
        private Semaphore Semaforo_Lista_Set_NEO240EN;

        // semaforos independuzar
        private Semaphore Semaforo_Lista_Get_NEO240EN;
        /// <summary>
        /// Without an owning thread, a missed Release on any exit path leaves the semaphore's count
        /// short, and later waits on it block or time out.
        /// </summary>
        private Semaphore Semaforo_Lista_GetPrio_NEO240EN;
        /// <summary>
        /// Two sockets of different wrapper types: Tools.UDP for unicast to one device and
        /// UDPBroadcast for broadcast. ntp_socket further down uses the same Tools.UDP type but is
        /// a separate instance.
        /// </summary>
        private Tools.UDP sckUnicast;
        private UDPBroadcast sckBroadcast;
        /// <summary>
        /// Four System.Timers timers, through the alias at the top. Their Elapsed handlers run on
        /// thread-pool threads, so they can overlap each other and the Hebra thread, and a handler
        /// slower than its interval can overlap its own next tick.
        /// </summary>
        private Timer tmrPingUnicast;
        private Timer tmrParamUpdater;
        private Timer tmrVumetersRead;
        private Timer tmrSetAppFeatures;
        /// <summary>
        /// Hebra is one of two Thread fields; thrUpdate, near the end of the declarations, is the
        /// other.
        /// </summary>
        private Thread Hebra;

        // Colas de comandos, mediante Microsoft.VisualBasic.Collection
        // tendremos una cola para directos (SET) y una cola para comandos de
        // estado (GET/ PING/ VUMETERS), todo esto mediante el Polimorfismo.

        // GET y SET!!!! SON DIFERENTES, CON SETS TIENEstatusneo POLIMORFISMO, surgden uno detras de otro
        // y GETS TAMBIEN, SI HAY UN GET DELANTE LO DESCARTO, no cojo el ultimo de la lista
        private Collection list_Set_Command_NEO240EN;
        /// <summary>
        /// Microsoft.VisualBasic.Collection indexes from 1, not 0: Item(1) is the first queued
        /// entry and Item(Count) the last, and Remove(1) takes the head. It does no locking of its
        /// own, and each queue here has its own semaphore. Its items are typed object, so a queued
        /// command needs a cast when it is taken out.
        /// </summary>
        private Collection list_Get_Command_NEO240EN;
        private Collection list_GetPrio_Command_NEO240EN;
        /// <summary>
        /// NEO240EN_LOG is also a VB Collection and shares the 1-based indexing; no semaphore of
        /// matching name is declared for it.
        /// </summary>
        private Collection NEO240EN_LOG;

        /// <summary>
        /// neo and neo_off are two fields of the same configuration type, sNEO240EN_NEO_CONFIG, so
        /// one can be copied into or compared with the other member by member.
        /// </summary>
        private sNEO240EN_NEO_CONFIG neo;
        private sNEO240EN_NEO_CONFIG neo_off;
        private sNEO240EN_VUMETERS vumetros;
        /// <summary>
        /// Because the class implements ISerializable, what is serialized is whatever its
        /// GetObjectData writes; the [NonSerialized] marks here and below only affect formatters
        /// that walk fields directly.
        /// </summary>
        [NonSerialized]
        public sNEO240EN_SERIAL485_SELFTEST_RESULT serial_selftest_result;
        private stSUPERVISION_DATA supervisionData;
        /// <summary>
        /// NEO240EN_PING_RETRIES is a uint and cannot go negative: decrementing it from 0 in an
        /// unchecked context wraps to 4294967295 instead of -1.
        /// </summary>
        private uint NEO240EN_PING_RETRIES;
        /// <summary>
        /// The two data version arrays differ in element type, short on the DLL side and byte from
        /// the device. A DLL version above 255 or below 0 can never equal a device byte, and
        /// comparing them widens the byte. NEO240EN_DATA_VERSION_SYNC_ENABLE is a third array, one
        /// bool per entry; the three only line up if they share the same indexing.
        /// </summary>
        private short[] NEO240EN_DATA_VERSION_IN_DLL;
        private byte[] NEO240EN_DATA_VERSION_IN_NEO;
        private bool[] NEO240EN_DATA_VERSION_SYNC_ENABLE;
        private bool NEO240EN_DATA_ON_DATE;
        private int NEO240EN_PING_COUNT_SINCE_LAST_SET_CMD;

        // audio records status
        private bool NEO240EN_AUDIO_RECORD_SUBSCRIPTION_ACTIVE;
        private bool NEO240EN_AUDIO_RECORD_ON_DATE;
        /// <summary>
        /// The subscription timeout is an absolute DateTime, not a duration. A DateTime field
        /// defaults to DateTime.MinValue, so an unset timeout compares as long past.
        /// </summary>
        private DateTime NEO240EN_AUDIO_RECORD_SUBSCRIPTION_TIMEOUT;

        private sCOBRANET_VUMETERS vumetros_cobranet;

        /// <summary>
        /// neo_device_date_time_received guards neo_device_date_time: a DateTime field always holds
        /// a value, DateTime.MinValue by default, so the flag is the only way to tell a real device
        /// time from the default.
        /// </summary>
        private bool neo_device_date_time_received;
        private DateTime neo_device_date_time;
        /// <summary>
        /// The offset is in milliseconds and held as a long; an int would overflow past 2147483647
        /// ms, about 24.8 days. A device clock 5 seconds away from the local clock gives a
        /// magnitude of 5000.
        /// </summary>
        private long neo_device_date_time_diff_ms;
        /// <summary>
        /// Subtracting this from the current DateTime yields a TimeSpan whose TotalSeconds can be
        /// set against TIME_UPDATE_PERIOD_SEG (60). Left at DateTime.MinValue, that difference is
        /// enormous rather than zero.
        /// </summary>
        private DateTime neo_device_date_time_last_set;

        private bool vumeters_read_mode_local;

        // fecha del ultimo comando enviado por este puesto, para detres POSIBLES escrpituras simutaneas a un mismo device
        [NonSerialized]
        private System.DateTime NEO240EN_LAST_SET_COMMAND_SENT;

        // habilita o deshabilita el envio de parameter updater de los comandos enviados por este puesto
        [NonSerialized]
        private bool NEO240EN_ENABLE_PARAM_UPDATER;

        // use this flag set to `true` to ask the user if he wants to exit EMG or any action if it possibly will result in a FLT
        // Options:
        // A) The answer yes (for everyone) -> Enter EMG to each configuration, that fires the next action (that way we assure that any pending action is finished starting another one)
        // B) The answer no -> resets the remote EMG state before activationg the local
        private bool NEO240EN_ENABLE_EMG_ENTER_NOTIFICATION;

        /// <summary>
        /// dllPath and workingPath have no initialiser and are null until assigned; Path.Combine
        /// throws ArgumentNullException when any argument is null.
        /// </summary>
        private string dllPath;
        private string workingPath;

        private sNEO240EN_COMM NEO240EN_COMANDO;
        /// <summary>
        /// NEO240EN_CONECTADO and NEO240EN_ONLINE are separate flags, so a connected-but-not-online
        /// state can be represented; NEO240EN_UPDATING_SYSTEM_CONFIG is a third, independent flag.
        /// All three start false.
        /// </summary>
        private bool NEO240EN_CONECTADO;
        private bool NEO240EN_ONLINE;
        private bool NEO240EN_UPDATING_SYSTEM_CONFIG;

        // modo broadcast
        private bool NEO240EN_Broadcast_Mode;

        // ip y puerto del neo
        private string NEO_IP;
        /// <summary>
        /// NEO_Port is an int, wider than the 0..65535 range of a UDP port; the IPEndPoint
        /// constructor throws ArgumentOutOfRangeException for a port outside that range.
        /// </summary>
        private int NEO_Port;

        /// <summary>
        /// The conventional flag for IDisposable: Dispose may be called more than once, and a set
        /// flag lets later calls return without releasing resources twice.
        /// </summary>
        private bool _disposed;

        private bool enableTimeAutoUpdate;

        /// <summary>
        /// errorsVector holds one bool per error and errorsVectorReadDone records whether it has
        /// been filled. A null array, an all-false array and an unread one are distinct states, and
        /// only the flag separates "no errors read" from "no errors present".
        /// </summary>
        private bool[] errorsVector;
        private bool errorsVectorReadDone;
        /// <summary>
        /// EnableAllActionsInEMG has an expiration DateTime beside it; an expiration left at the
        /// DateTime.MinValue default is already in the past by any comparison with the current
        /// time.
        /// </summary>
        private bool EnableAllActionsInEMG;
        private DateTime EnableAllActionsInEMG_Expiration;

        /// <summary>
        /// LastZMExtraInfoRequest defaults to DateTime.MinValue, so the interval since the first
        /// request, measured against this default, is huge rather than zero.
        /// </summary>
        private DateTime LastZMExtraInfoRequest;

        /// <summary>
        /// Several values come in a SIME form: a 1000 ms vumeter period instead of 200, 50 ping
        /// retries instead of 100, and the GET codes 20046..20048. This flag is the field whose
        /// name matches them.
        /// </summary>
        private bool ConnectedFromSime;

        private bool FlexImportResultOK;
        /// <summary>
        /// FlexLinkMonitorReadback has its own Mutex. A Mutex is owned by the thread that acquires
        /// it: ReleaseMutex from any other thread throws ApplicationException, and a thread that
        /// ends while holding it leaves it abandoned, which the next WaitOne reports with
        /// AbandonedMutexException.
        /// </summary>
        [NonSerialized]
        private sNEO240EN_FLEXNET_LINK_MONITOR_NODE[] FlexLinkMonitorReadback;
        [NonSerialized]
        private Mutex FlexLinkMonitorReadbackMutex;

        // SELF-TEST
        [NonSerialized]
        private stFIRMWARE_UPDATE_CONTROL firmware_update_control;

        /// <summary>
        /// A single control record for zone-manager extra info, so only one such operation is
        /// tracked at a time.
        /// </summary>
        private stZM_EXTRA_INFO_CONTROL ZMExtraInfoControl;

        /// <summary>
        /// myPid is an int, the same type as Process.Id.
        /// </summary>
        private int myPid;

        /// <summary>
        /// The local filename fields are instance strings, separate from the constant base names
        /// (zminfo.txt, temp.tmp, acsi.bin, events.bin, fleximp.bin), so each instance can keep its
        /// own paths; all are null until assigned.
        /// </summary>
        private string ZM_EXTRA_INFO_LOCAL_FILENAME;

        private string UDP_FILE_LOCAL_TEMP_FILENAME;

        private string ACSI_LOCAL_CONFIG_FILENAME;
        private string NEO_EVENT_MANAGER_LOCAL_FILENAME;

        private string NEO_FLEX_IMPORT_LOCAL_FILENAME;

        /// <summary>
        /// Keeping a CultureInfo per instance allows numbers and dates to be formatted and parsed
        /// in one fixed culture; with the thread's current culture, a value such as 1.41 could be
        /// written as 1,41 on a system that uses a decimal comma.
        /// </summary>
        [NonSerialized]
        private CultureInfo cltInfo;

        // app features
        private stAPP_FEATURES appFeatures;

        /// <summary>
        /// A ushort counter incremented past 65535 in an unchecked context wraps to 0, so
        /// comparisons with the tick values in its comment hold only while the count stays below
        /// that ceiling.
        /// </summary>
        private ushort appFeaturesTmrTicksCount; // los dos Ticks esperados son 16384 (db) y 16544 (correspondiente a afectar los GET get ALL y ping)

        // bloqueo en espera de datos...
        private Mutex Wait_Data_On_Date_Mutex;

        /// <summary>
        /// The UDP_ constants 1..7 label kinds of traffic: get, set, file, flexnet, notify, PA-only
        /// set and pass access. They form a number space separate from the command codes, which
        /// start at 20001.
        /// </summary>
        private const int UDP_GET = 1;

        private const int UDP_SET = 2;
        private const int UDP_FILE = 3;
        private const int UDP_FLEXNET = 4;
        private const int UDP_NOTIFY = 5;
        private const int UDP_SET_PA_ONLY = 6;
        private const int UDP_PASS_ACCESS = 7;

        /// <summary>
        /// SET commands occupy 30000 upward, one code per operation. Every command code here fits a
        /// ushort (maximum 65535), and the blocks are told apart by their leading digits: 2xxxx
        /// GET, 3xxxx SET, 4xxxx file transfer, 5xxxx notify, 65xxx access, with 33333 and 39999 as
        /// single codes.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_VOLUME = 30000;

        private const ushort NEO240EN_COMMAND_SET_EQ_BAR = 30001;
        private const ushort NEO240EN_COMMAND_SET_EQ_ENABLE = 30002;
        private const ushort NEO240EN_COMMAND_SET_AVC = 30003;
        private const ushort NEO240EN_COMMAND_SET_HARD_CLIP = 30004;
        private const ushort NEO240EN_COMMAND_SET_LOUDNESS = 30005;
        private const ushort NEO240EN_COMMAND_SET_LIMITER = 30006;
        private const ushort NEO240EN_COMMAND_SET_TONE_GEN = 30007;
        private const ushort NEO240EN_COMMAND_SET_FILTER = 30008;
        private const ushort NEO240EN_COMMAND_SET_TONE_MIXER = 30009;

        // obsoleto - matriz para HCV
        private const ushort NEO240EN_COMMAND_SET_MATRIX = 30010;

        private const ushort NEO240EN_COMMAND_SET_MONITOR_OUT = 30011;
        private const ushort NEO240EN_COMMAND_SET_RECORD_OUT = 30012;
        private const ushort NEO240EN_COMMAND_SET_PRIO_IN_CONFIG = 30013;
        private const ushort NEO240EN_COMMAND_SET_LINEAR_GAIN = 30014;

        // OBSOLETO
        private const ushort NEO240EN_COMMAND_SET_PRIONET_TX_SOURCE = 30015;

        private const ushort NEO240EN_COMMAND_SET_PRIO_ACTIVATE = 30016;
        private const ushort NEO240EN_COMMAND_SET_TONE_DET = 30017;
        private const ushort NEO240EN_COMMAND_SET_COBRANET_BUNDLE = 30018;
        private const ushort NEO240EN_COMMAND_SET_COBRANET_SUBMAP = 30019;
        private const ushort NEO240EN_COMMAND_SET_SAVE_PRESET = 30020;
        private const ushort NEO240EN_COMMAND_SET_LOAD_PRESET = 30021;
        /// <summary>
        /// Several SET codes act on the whole device rather than one parameter: RESET (30022),
        /// CLEAR_LOG (30024) and TIME (30025) here, and further on NEO factory defaults (30144) and
        /// SD card format (30187).
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_RESET = 30022;
        private const ushort NEO240EN_COMMAND_SET_GPIO_PRESET = 30023; // OBSOLETO en NEO
        private const ushort NEO240EN_COMMAND_SET_CLEAR_LOG = 30024;
        private const ushort NEO240EN_COMMAND_SET_TIME = 30025;
        private const ushort NEO240EN_COMMAND_SET_GPIO_PIN_CONFIG = 30026; // No utilizado en la NEO
        private const ushort NEO240EN_COMMAND_SET_MUTE = 30027;
        private const ushort NEO240EN_COMMAND_SET_MAN_24_V = 30028;
        private const ushort NEO240EN_COMMAND_SET_ETHERNET_CONFIG = 30029;
        private const ushort NEO240EN_COMMAND_SET_ETX_FIRMWARE_UPDATE = 30030;
        private const ushort NEO240EN_COMMAND_SET_PIC_FIRMWARE_UPDATE = 30031;
        private const ushort NEO240EN_COMMAND_SET_COPY_FILE_2_SD_PIC = 30032;
        private const ushort NEO240EN_COMMAND_SET_NOISE_TYPE = 30033;
        private const ushort NEO240EN_COMMAND_SET_NOISE_CH_MUTE = 30034; // No utilizado en NEO
        /// <summary>
        /// Add and remove come in adjacent pairs, add first: ACSI device 30035/30036, Cobranet
        /// source 30150/30151 with edit at 30152, and flexnet discover and unlink at 30156/30157.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ADD_ACSI_DEVICE = 30035;
        private const ushort NEO240EN_COMMAND_SET_REMOVE_ACSI_DEVICE = 30036;
        private const ushort NEO240EN_COMMAND_SET_ZONE_REMOVE_ALL_CH = 30037;
        private const ushort NEO240EN_COMMAND_SET_ADD_CH_TO_ZONE = 30038;
        private const ushort NEO240EN_COMMAND_SET_KEY = 30039;
        private const ushort NEO240EN_COMMAND_SET_ZONE_DISARM = 30040;
        private const ushort NEO240EN_COMMAND_SET_BACKUP_CHANNEL = 30041;
        private const ushort NEO240EN_COMMAND_SET_ORDER_CALIBRATION = 30042;
        private const ushort NEO240EN_COMMAND_SET_ZONE_GAIN = 30043;
        private const ushort NEO240EN_COMMAND_SET_ZONE_ROUTE = 30044;
        private const ushort NEO240EN_COMMAND_SET_ZONE_MUTE = 30045;
        private const ushort NEO240EN_COMMAND_SET_ZONE_REMOVE_CH = 30046;
        private const ushort NEO240EN_COMMAND_SET_ZONE_ADD = 30047;
        private const ushort NEO240EN_COMMAND_SET_ZONE_DELETE = 30048;
        private const ushort NEO240EN_COMMAND_SET_ZONE_DELETE_ALL = 30049;
        private const ushort NEO240EN_COMMAND_SET_ECI_GENERAL_ENABLE = 30050;
        private const ushort NEO240EN_COMMAND_SET_ECI_ZONAL_ENABLE = 30051;
        private const ushort NEO240EN_COMMAND_SET_ECI_GENERAL_FLT_ENABLE = 30052;
        private const ushort NEO240EN_COMMAND_SET_ECI_ZONAL_FLT_ENABLE = 30053;
        private const ushort NEO240EN_COMMAND_SET_SERIAL_NUM = 30054;
        private const ushort NEO240EN_COMMAND_SET_PLACE = 30055;
        private const ushort NEO240EN_COMMAND_SET_MAC = 30056;
        private const ushort NEO240EN_COMMAND_SET_PASS_L2_ENABLE = 30057;
        private const ushort NEO240EN_COMMAND_SET_PASS_L3_ENABLE = 30058;
        private const ushort NEO240EN_COMMAND_SET_PASS_L2 = 30059;
        private const ushort NEO240EN_COMMAND_SET_PASS_L3 = 30060;
        private const ushort NEO240EN_COMMAND_SET_RELOAD_EXTRA_INFO = 30061;
        private const ushort NEO240EN_COMMAND_SET_LINE_SUPERVISION = 30062;
        private const ushort NEO240EN_COMMAND_SET_LS_TONE_VOLUME = 30063;
        private const ushort NEO240EN_COMMAND_SET_LS_TONE_FREQ = 30064;
        private const ushort NEO240EN_COMMAND_SET_LS_TONE_DURATION = 30065;
        private const ushort NEO240EN_COMMAND_SET_LS_TEST_PERIOD = 30066;
        private const ushort NEO240EN_COMMAND_SET_LS_SET_DEFAULT_CONFIG = 30067;
        /// <summary>
        /// Event manager editing uses add/clear pairs per item kind: triggers 30068/30069,
        /// conditions 30070/30071, actions 30072/30073, events 30074/30075. The clear-all codes
        /// 30078..30081 and the edit codes 30106..30109 keep the same order: triggers, conditions,
        /// actions, events.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ADD_TRIGGER = 30068;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_TRIGGER = 30069;
        private const ushort NEO240EN_COMMAND_SET_ADD_CONDITION = 30070;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_CONDITION = 30071;
        private const ushort NEO240EN_COMMAND_SET_ADD_ACTION = 30072;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_ACTION = 30073;
        private const ushort NEO240EN_COMMAND_SET_ADD_EVENT = 30074;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_EVENT = 30075;
        private const ushort NEO240EN_COMMAND_SET_POWER_CREATE_CSV = 30076;
        private const ushort NEO240EN_COMMAND_SET_AC_SUPERVISION_STOP = 30077;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_ALL_TRIGGERS = 30078;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_ALL_CONDITIONS = 30079;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_ALL_ACTIONS = 30080;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_ALL_EVENTS = 30081;
        private const ushort NEO240EN_COMMAND_SET_SAVE_EVENTS_CONFIG = 30082;
        private const ushort NEO240EN_COMMAND_SET_RESTORE_EVENTS_CONFIG = 30083;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_RECORD_INFO = 30084;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_AUDIO_RECORD_INFO = 30085;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_AUDIO_RECORD_FILE = 30086;
        private const ushort NEO240EN_COMMAND_SET_ADD_AUDIO_RECORD_FILE = 30087;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_RECORD_FILE_AS_EMG = 30088;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_RECORD_FILE_AS_ALM = 30089;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_RECORD_PLAY = 30090;
        /// <summary>
        /// Serial commands alternate 232 and 485: mode 30091/30092, config 30093/30094, send
        /// 30095/30096, so in each pair the 485 code is the 232 code plus one.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_MODE_232 = 30091;
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_MODE_485 = 30092;
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_CONFIG_232 = 30093;
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_CONFIG_485 = 30094;
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_SEND_232 = 30095;
        private const ushort NEO240EN_COMMAND_SET_ETX_SERIAL_SEND_485 = 30096;
        private const ushort NEO240EN_COMMAND_SET_LAUNCH_EVENT = 30097;
        private const ushort NEO240EN_COMMAND_SET_KILL_EVENT = 30098;
        private const ushort NEO240EN_COMMAND_SET_NEO_FIRMWARE_UPDATE = 30099;
        private const ushort NEO240EN_COMMAND_SET_PRESET_REMOVE = 30100;
        private const ushort NEO240EN_COMMAND_SET_AMP_CH_SUPERVISION_ENABLE = 30101;
        private const ushort NEO240EN_COMMAND_SET_AMP_TEMPERATURE_THRESHOLDS = 30102;
        private const ushort NEO240EN_COMMAND_SET_AMP_SUPERVISION_PARAMETERS = 30103;
        private const ushort NEO240EN_COMMAND_SET_EVENT_ENABLE = 30104;
        private const ushort NEO240EN_COMMAND_SET_CONDITION_ENABLE = 30105;
        private const ushort NEO240EN_COMMAND_SET_EDIT_TRIGGER = 30106;
        private const ushort NEO240EN_COMMAND_SET_EDIT_CONDITION = 30107;
        private const ushort NEO240EN_COMMAND_SET_EDIT_ACTION = 30108;
        private const ushort NEO240EN_COMMAND_SET_EDIT_EVENT = 30109;
        private const ushort NEO240EN_COMMAND_SET_WRITE_ADAU_REGISTER = 30110;
        private const ushort NEO240EN_COMMAND_SET_LINEAR_GAIN_ADVANCED = 30111;
        private const ushort NEO240EN_COMMAND_SET_POWER_SUPERVISION_ENABLE = 30112;
        private const ushort NEO240EN_COMMAND_SET_EVENTS_FACTORY_RESET = 30113;
        /// <summary>
        /// Output and source commands form parallel runs: output volume, mute, loudness and
        /// equalizer at 30114..30117, source volume, mute, enhancer and equalizer at 30118..30121,
        /// then extra info for source, output and zone at 30122..30124.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_OUTPUT_VOL = 30114;
        private const ushort NEO240EN_COMMAND_SET_OUTPUT_MUTE = 30115;
        private const ushort NEO240EN_COMMAND_SET_OUTPUT_LOUDNESS = 30116;
        private const ushort NEO240EN_COMMAND_SET_OUTPUT_EQUALIZER = 30117;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_VOL = 30118;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_MUTE = 30119;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_ENHANCER = 30120;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_EQUALIZER = 30121;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_EXTRA_INFO = 30122;
        private const ushort NEO240EN_COMMAND_SET_OUTPUT_EXTRA_INFO = 30123;
        private const ushort NEO240EN_COMMAND_SET_ZONE_EXTRA_INFO = 30124;
        private const ushort NEO240EN_COMMAND_SET_CHANNEL_AS_BACKUP = 30125;
        private const ushort NEO240EN_COMMAND_SET_ZM_FACTORY_RESET = 30126;
        private const ushort NEO240EN_COMMAND_SET_ACSI_BOARD_CONFIG = 30127;
        private const ushort NEO240EN_COMMAND_SET_ACSI_DEFAULT_CFG = 30128;
        private const ushort NEO240EN_COMMAND_SET_ACSI_DEVICE_DESC = 30129;
        private const ushort NEO240EN_COMMAND_SET_OVERRIDE_ZONE = 30130;
        private const ushort NEO240EN_COMMAND_SET_FORCE_FAILURE_ON_AMPLIF = 30131;
        private const ushort NEO240EN_COMMAND_SET_RESET_ETX = 30132;
        private const ushort NEO240EN_COMMAND_SET_RESET_FRONTAL = 30133;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_RECORD_STOP = 30134;
        private const ushort NEO240EN_COMMAND_SET_EXTRA_FEATURE = 30135;
        private const ushort NEO240EN_COMMAND_SET_NOMINAL_IMPEDANCE = 30136;
        private const ushort NEO240EN_COMMAND_SET_LS_FAKE_ACT_THRESHOLD = 30137;
        /// <summary>
        /// The ACSI firmware update has an _OLD code, 30138, and a _V2 code, 30217, far apart. Both
        /// stay defined, so whichever is sent is chosen by code value alone.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ACSI_FIRMWARE_UPDATE_OLD = 30138;
        private const ushort NEO240EN_COMMAND_SET_ACSI_FIRMWARE_REMOVE = 30139;
        private const ushort NEO240EN_COMMAND_SET_ACSI_CANCEL_FW_UDPATE = 30140;
        private const ushort NEO240EN_COMMAND_SET_SERIAL_PORT_CONFIG = 30141;
        private const ushort NEO240EN_COMMAND_SET_VCC_CONFIG = 30142;
        private const ushort NEO240EN_COMMAND_SET_VCC_REMOVE_ALL = 30143;
        private const ushort NEO240EN_COMMAND_SET_NEO_FACTORY_DEFAULTS = 30144;
        private const ushort NEO240EN_COMMAND_SET_ACSI_RELOAD_CONFIG = 30145;
        private const ushort NEO240EN_COMMAND_SET_AMP_V_I_MEAS_THRESHOLDS = 30146;
        private const ushort NEO240EN_COMMAND_SET_LINE_Z_MEAS_CONFIG = 30147;
        private const ushort NEO240EN_COMMAND_SET_LINE_Z_MEAS_ENABLE = 30148;
        private const ushort NEO240EN_COMMAND_SET_ZM_EXTRA_INFO_INIT = 30149;
        private const ushort NEO240EN_COMMAND_SET_ADD_SOURCE_CN = 30150;
        private const ushort NEO240EN_COMMAND_SET_REMOVE_SOURCE_CN = 30151;
        private const ushort NEO240EN_COMMAND_SET_EDIT_SOURCE_CN = 30152;
        private const ushort NEO240EN_COMMAND_SET_SCREEN_SAVER_CONFIG = 30153;
        private const ushort NEO240EN_COMMAND_SET_SOURCES_BROADCAST = 30154; // OBSOLETO
        private const ushort NEO240EN_COMMAND_SET_CALIBRATE_LINE = 30155;
        private const ushort NEO240EN_COMMAND_SET_LAUNCH_FLEXNET_DISCOVER = 30156;
        private const ushort NEO240EN_COMMAND_SET_UNLINK_FLEXNET_DEVICE = 30157;
        private const ushort NEO240EN_COMMAND_SET_VLAN_ID = 30158;
        private const ushort NEO240EN_COMMAND_SET_DEFAULT_VLAN_ID = 30159;
        private const ushort NEO240EN_COMMAND_SET_EDIT_HIDDEN_SOURCE = 30160;
        /// <summary>
        /// The SIME zone route has two codes, 30161 and its _V2 form 30172, just as the zones
        /// status GET has 20016 and 20054; version suffixes do not imply adjacent numbers.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ZONE_ROUTE_FROM_SIME = 30161;
        private const ushort NEO240EN_COMMAND_SET_GEN_ECI_ENTRY_POINT = 30162;
        private const ushort NEO240EN_COMMAND_SET_OVERRIDE_TEST_VALUES = 30163;
        private const ushort NEO240EN_COMMAND_SET_TEST_MODE = 30164;
        private const ushort NEO240EN_COMMAND_SET_STATUS_OUT_TEST = 30165;
        private const ushort NEO240EN_COMMAND_SET_AUDIO_TEST_MODE = 30166; // OBSOLETO
        private const ushort NEO240EN_COMMAND_SET_PRIO_IN_VOLUME = 30167;
        private const ushort NEO240EN_COMMAND_SET_PRIO_CH_CONFIG = 30168;
        private const ushort NEO240EN_COMMAND_SET_IMPORT_FLEX_CONFIG = 30169;
        private const ushort NEO240EN_COMMAND_SET_CLEAR_FLEX_PING_MONITOR = 30170;
        private const ushort NEO240EN_COMMAND_SET_CONDUCTOR_PRIORITY = 30171;
        private const ushort NEO240EN_COMMAND_SET_ZONE_ROUTE_FROM_SIME_V2 = 30172;
        private const ushort NEO240EN_COMMAND_SET_DO_485_SELF_TEST = 30173;
        private const ushort NEO240EN_COMMAND_SET_ZM_ZONES_REBUILD = 30174;
        private const ushort NEO240EN_COMMAND_SET_ZM_IMPORT_EXTRA_INFO = 30175;
        private const ushort NEO240EN_COMMAND_SET_ADD_FLEXNET_DEVICE = 30176;
        private const ushort NEO240EN_COMMAND_SET_ETX_COMM_WRITE_REG = 30177;
        private const ushort NEO240EN_COMMAND_SET_ETX_COMM_CONFIG = 30178;
        private const ushort NEO240EN_COMMAND_SET_UNLINK_ALL_FLEXNET_DEV = 30179;
        private const ushort NEO240EN_COMMAND_SET_ZONE_COMPOSITION = 30180;
        private const ushort NEO240EN_COMMAND_SET_MASTER_LINK = 30181;
        private const ushort NEO240EN_COMMAND_SET_TRACE_LOGIN = 30182;
        private const ushort NEO240EN_COMMAND_SET_TRACE_PING = 30183;
        /// <summary>
        /// The VA volume codes 30184 (zone gain) and 30185 (source volume) mirror ZONE_GAIN 30043
        /// and SOURCE_VOL 30118; 30186 clones between the PA and VA volume sets and 30195 enables
        /// VA volumes.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_ZONE_GAIN_VA = 30184;
        private const ushort NEO240EN_COMMAND_SET_SOURCE_VOL_VA = 30185;
        private const ushort NEO240EN_COMMAND_SET_CLONE_PA_VA_VOLUMES = 30186;
        private const ushort NEO240EN_COMMAND_SET_FORMAT_SD_CARD = 30187;
        private const ushort NEO240EN_COMMAND_SET_REMOTE_MAINTENANCE = 30188;
        private const ushort NEO240EN_COMMAND_SET_LIVE_SOURCE_CONFIG = 30189;        
        private const ushort NEO240EN_COMMAND_SET_LIVE_SOURCE_TEST = 30190;
        private const ushort NEO240EN_COMMAND_SET_LIVE_SOURCE_TX_CONFIG = 30191;
        private const ushort NEO240EN_COMMAND_SET_ISL_MANUAL_CONTROL = 30192;
        private const ushort NEO240EN_COMMAND_SET_SLOW_LIMITER = 30193;
        private const ushort NEO240EN_COMMAND_SET_OEM = 30194;
        private const ushort NEO240EN_COMMAND_SET_VA_VOLUMES_ENABLE = 30195;
        private const ushort NEO240EN_COMMAND_SET_ENABLE_EMG_ENTER_NOTIF = 30196;
        private const ushort NEO240EN_COMMAND_SET_ENABLE_ECI_AUTORESET = 30197;
        private const ushort NEO240EN_COMMAND_SET_ECI_GENERAL_NCMODE = 30198;
        private const ushort NEO240EN_COMMAND_SET_ECI_ZONAL_NCMODE = 30199;
        private const ushort NEO240EN_COMMAND_SET_ECI_STATUS_OUT_MODE = 30200;
        private const ushort NEO240EN_COMMAND_SET_RECOUT_ACTIVE_HIGH = 30201;
        private const ushort NEO240EN_COMMAND_SET_ETHERNET_CONFIG_FLEXNET = 30202;
        private const ushort NEO240EN_COMMAND_SET_LINE_PROTECT_ENABLE = 30203;

        /// <summary>
        /// Nominal impedance can be set as a whole with 30136 or per pin with the PIN_A and PIN_B
        /// codes 30204 and 30205.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_NOMINAL_IMPEDANCE_PIN_A = 30204;

        private const ushort NEO240EN_COMMAND_SET_NOMINAL_IMPEDANCE_PIN_B = 30205;
        private const ushort NEO240EN_COMMAND_SET_LINE_SUP_MODE = 30206;
        private const ushort NEO240EN_COMMAND_SET_ACSI_MIC_VOL = 30207;
        private const ushort NEO240EN_COMMAND_SET_ADJUST_PPM_RTC = 30208;
        private const ushort NEO240EN_COMMAND_SET_ECI_AVOID_MSG_CUT = 30209;
        private const ushort NEO240EN_COMMAND_SET_OUTPUTS_DELAYS = 30210;
        private const ushort NEO240EN_COMMAND_SET_PCRNEOIN_MODEL = 30211;
        private const ushort NEO240EN_COMMAND_SET_ACSI_CONFIG = 30212;
        private const ushort NEO240EN_COMMAND_SET_ACSI_BUS_MODE = 30213;
        private const ushort NEO240EN_COMMAND_SET_GROUPS_CONFIG = 30214;
        private const ushort NEO240EN_COMMAND_SET_GROUPS_FACTORY_DEFAULT = 30215;
        private const ushort NEO240EN_COMMAND_SET_UDP_APP_FEATURES = 30216;
        private const ushort NEO240EN_COMMAND_SET_ACSI_FIRMWARE_UPDATE_V2 = 30217;
        private const ushort NEO240EN_COMMAND_SET_PASS_UDP_ENABLE = 30218;
        private const ushort NEO240EN_COMMAND_SET_ACSI_RUN_IDENTIFY = 30219; // OBSOLETO!!!!    
        private const ushort NEO240EN_COMMAND_SET_24H_MODE_CONFIG = 30220;
        private const ushort NEO240EN_COMMAND_SET_24H_MODE_LAUNCH_NOW = 30221;
        private const ushort NEO240EN_COMMAND_SET_MASTER_BACKUP_MODE_CONFIG = 30222;
        private const ushort NEO240EN_COMMAND_SET_AES_RESET_STATS = 30223;
        private const ushort NEO240EN_COMMAND_SET_MIPAUD_CONFIG = 30224;
        private const ushort NEO240EN_COMMAND_SET_AES_CUSTOM_STREAMS = 30225;
        private const ushort NEO240EN_COMMAND_SET_MIPAUD_HARDWARE_RESET = 30226;
        /// <summary>
        /// Modbus config (30227) and ACSINet config and identify (30229, 30230) close the SET
        /// block; the ranges for their values are the MODBUS_ and ACSINET_ constants near the top.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_MODBUS_CONFIG = 30227;
        private const ushort NEO240EN_COMMAND_SET_COBRANET_ADV_SUPERVISION = 30228;
        private const ushort NEO240EN_COMMAND_SET_ACSINET_CONFIG = 30229;
        private const ushort NEO240EN_COMMAND_SET_ACSINET_RUN_IDENTIFY = 30230;


        /// <summary>
        /// 33333 sits in the 3xxxx area but far above the last SET code, 30230, so it cannot
        /// collide with a numbered SET command.
        /// </summary>
        private const ushort NEO240EN_COMMAND_SET_EJECUTA_PRUEBA = 33333;

        /// <summary>
        /// 39999 is the last value before the file-transfer block at 40000, so the dummy command
        /// cannot be read as a file operation.
        /// </summary>
        private const ushort NEO240EN_COMMAND_DUMMY = 39999;  // DUMMY_COMMAND

        /// <summary>
        /// GET codes start at 20001, not 20000, and run up to 20065; PING is the first of them.
        /// </summary>
        private const ushort NEO240EN_COMMAND_GET_PING = 20001;
        private const ushort NEO240EN_COMMAND_GET_VUMETERS = 20002;
        private const ushort NEO240EN_COMMAND_GET_CHANNEL_VUMETERS = 20003;
        private const ushort NEO240EN_COMMAND_GET_SENSE_VUMETERS = 20004;
        private const ushort NEO240EN_COMMAND_GET_ADC_VUMETERS = 20005;
        private const ushort NEO240EN_COMMAND_GET_ADAU_CHANNEL_CONFIG = 20006;
        private const ushort NEO240EN_COMMAND_GET_ADAU_OTHER_CONFIG = 20007;
        private const ushort NEO240EN_COMMAND_GET_COBRANET_CONFIG = 20008;
        private const ushort NEO240EN_COMMAND_GET_LOG = 20009;
        private const ushort NEO240EN_COMMAND_GET_GPIO_STATUS = 20010;
        private const ushort NEO240EN_COMMAND_GET_SYSTEM_STATUS = 20011;
        private const ushort NEO240EN_COMMAND_GET_NEO_DEVICE_INFO = 20012;
        private const ushort NEO240EN_COMMAND_GET_KEY = 20013;
        private const ushort NEO240EN_COMMAND_GET_GPC_INFO = 20014;
        private const ushort NEO240EN_COMMAND_GET_DISCOVER = 20015;
        private const ushort NEO240EN_COMMAND_GET_ZONES_STATUS = 20016;
        private const ushort NEO240EN_COMMAND_GET_LINE_SUPERVISION_INFO = 20017;
        private const ushort NEO240EN_COMMAND_GET_EVENTS_STATUS = 20018;
        private const ushort NEO240EN_COMMAND_GET_INSTALLED_TRIGGERS = 20019;
        private const ushort NEO240EN_COMMAND_GET_INSTALLED_CONDITIONS = 20020;
        private const ushort NEO240EN_COMMAND_GET_INSTALLED_ACTIONS = 20021;
        private const ushort NEO240EN_COMMAND_GET_INSTALLED_EVENTS = 20022;
        private const ushort NEO240EN_COMMAND_GET_AUDIO_RECORD_LIST = 20023;
        private const ushort NEO240EN_COMMAND_GET_AUDIO_RECORD_INFO = 20024;
        private const ushort NEO240EN_COMMAND_GET_INSTALLED_PRESETS = 20025;
        private const ushort NEO240EN_COMMAND_GET_AMP_SUPERVISION_DATA = 20026;
        private const ushort NEO240EN_COMMAND_GET_AMP_SUPERVISION_CONFIG_OLD = 20027;
        private const ushort NEO240EN_COMMAND_GET_SOURCES_STATUS = 20028;
        private const ushort NEO240EN_COMMAND_GET_OUTPUTS_STATUS = 20029;
        private const ushort NEO240EN_COMMAND_GET_ACSI_DEVICES_OLD = 20030;
        private const ushort NEO240EN_COMMAND_GET_ACSI_BUTTON_CONFIG_OLD = 20031;
        private const ushort NEO240EN_COMMAND_GET_ACSI_FIRMWARE_FILES = 20032;
        private const ushort NEO240EN_COMMAND_GET_SYS_STATUS_FLAGS = 20033;
        private const ushort NEO240EN_COMMAND_GET_ERRORS_VECTOR = 20034;
        private const ushort NEO240EN_COMMAND_GET_SERIAL_PORTS_CONFIG = 20035;
        private const ushort NEO240EN_COMMAND_GET_VCC_CONFIG = 20036;
        private const ushort NEO240EN_COMMAND_GET_AMP_SUPERVISION_CONFIG = 20037;
        private const ushort NEO240EN_COMMAND_GET_SOURCES_CN_STATUS = 20038;
        private const ushort NEO240EN_COMMAND_GET_SOURCES_BROADCAST = 20039; // OBSOLETO
        private const ushort NEO240EN_COMMAND_GET_COBRANET_VUMETERS = 20040;
        private const ushort NEO240EN_COMMAND_GET_DEVICE_TIME = 20041;
        private const ushort NEO240EN_COMMAND_GET_FLEXNET_DEVICE_INFO = 20042;
        private const ushort NEO240EN_COMMAND_GET_NEO_EXTENSION_ZM = 20043;
        private const ushort NEO240EN_COMMAND_GET_ZM_VUMETERS = 20044;
        private const ushort NEO240EN_COMMAND_GET_FLEX_LINK_MONITOR = 20045;
        /// <summary>
        /// The SIME GET codes 20046..20048 (ping, zones, outputs) are separate values from the
        /// plain PING 20001, ZONES_STATUS 20016 and OUTPUTS_STATUS 20029.
        /// </summary>
        private const ushort NEO240EN_COMMAND_GET_PING_FROM_SIME = 20046;
        private const ushort NEO240EN_COMMAND_GET_ZONES_FROM_SIME = 20047;
        private const ushort NEO240EN_COMMAND_GET_OUTPUTS_FROM_SIME = 20048;
        private const ushort NEO240EN_COMMAND_GET_485_SELF_TEST_RESULT = 20049;
        private const ushort NEO240EN_COMMAND_GET_ETX_COMM_CONFIG = 20050;
        /// <summary>
        /// Register reads have V1 at 20051 and V2 at 20053, with LAST_EPS_READBACK at 20052 between
        /// them.
        /// </summary>
        private const ushort NEO240EN_COMMAND_GET_ETX_COMM_READ_REGISTERS_V1 = 20051;
        private const ushort NEO240EN_COMMAND_GET_LAST_EPS_READBACK = 20052;
        private const ushort NEO240EN_COMMAND_GET_ETX_COMM_READ_REGISTERS_V2 = 20053;
        private const ushort NEO240EN_COMMAND_GET_ZONES_STATUS_V2 = 20054;
        private const ushort NEO240EN_COMMAND_GET_PLAYER_STATUS = 20055;
        private const ushort NEO240EN_COMMAND_GET_ACSI_CONFIG = 20056;
        private const ushort NEO240EN_COMMAND_GET_ACSI_RUNTIME = 20057;
        private const ushort NEO240EN_COMMAND_GET_GROUPS_CONFIG = 20058;
        private const ushort NEO240EN_COMMAND_GET_REMOTE_APPS_STATUS = 20059;
        private const ushort NEO240EN_COMMAND_GET_AES_RUNTIME_INFO = 20060;
        private const ushort NEO240EN_COMMAND_GET_AES_MODULE_CONFIG = 20061;
        private const ushort NEO240EN_COMMAND_GET_SWITCH_RUNTIME_STATISTICS = 20062;
        private const ushort NEO240EN_COMMAND_GET_COBRANET_RUNTIME_STATUS = 20063;
        private const ushort NEO240EN_COMMAND_GET_ACSINET_CONFIG = 20064;
        private const ushort NEO240EN_COMMAND_GET_ACSINET_RUNTIME = 20065;        
        /// <summary>
        /// File transfer uses 40000..40009 with no code at 40006: READ, WRITE, DATA, ACK, NACK and
        /// ABORT, then ACCEPT_TRANSFER, DENY_TRANSFER and DELETE. With UDP_FILE_FRAME_SIZE of 1024
        /// bytes, a file at FILE_MAX_LENGHT_BYTES (65011712) spans 63488 frames.
        /// </summary>
        private const ushort NEO240EN_COMMAND_UDP_FILE_READ = 40000;
        private const ushort NEO240EN_COMMAND_UDP_FILE_WRITE = 40001;
        private const ushort NEO240EN_COMMAND_UDP_FILE_DATA = 40002;
        private const ushort NEO240EN_COMMAND_UDP_FILE_ACK = 40003;
        private const ushort NEO240EN_COMMAND_UDP_FILE_NACK = 40004;
        private const ushort NEO240EN_COMMAND_UDP_FILE_ABORT = 40005;
        private const ushort NEO240EN_COMMAND_UDP_FILE_ACCEPT_TRANSFER = 40007;
        private const ushort NEO240EN_COMMAND_UDP_FILE_DENY_TRANSFER = 40008;
        private const ushort NEO240EN_COMMAND_UDP_FILE_DELETE = 40009;

        /// <summary>
        /// Notifications start at 50001: firmware update success and error, EMG enter, SD format
        /// success and error, each outcome its own code rather than one code with a status value.
        /// </summary>
        private const ushort NEO240EN_COMMAND_NOTIFY_FW_UPDATE_SUCCESS = 50001;
        private const ushort NEO240EN_COMMAND_NOTIFY_FW_UPDATE_ERROR = 50002;
        private const ushort NEO240EN_COMMAND_NOTIFY_EMG_ENTER = 50003;
        private const ushort NEO240EN_COMMAND_NOTIFY_SD_FORMAT_SUCCESS = 50004;
        private const ushort NEO240EN_COMMAND_NOTIFY_SD_FORMAT_ERROR = 50005;
        /// <summary>
        /// The pass-access codes 65001..65003 sit close to the top of the ushort range, 65535, well
        /// away from every other block.
        /// </summary>
        private const ushort NEO240EN_COMMAND_REQUEST_PASS_ACCESS = 65001;
        private const ushort NEO240EN_COMMAND_SET_CLIENT_PASS_ACCESS = 65002;
        private const ushort NEO240EN_COMMAND_PROCESS_CLIENT_DISCONNECTION = 65003;

        // Impossible to ommit this eventhandlers -
        public delegate void receive_Adau_Config_DataEventHandler(byte bloque, short param, int value);

        /// <summary>
        /// Each delegate type is paired with a private field of that type further down; those are
        /// plain fields holding multicast handler lists, not C# event declarations, so no add or
        /// remove accessors stand between callers and them.
        /// </summary>
        public delegate void receive_Adau_Vum_ReadEventHandler();
        public delegate void received_LogEventHandler(string message);
        public delegate void data_ChangedEventHandler(ushort cmdState, ushort cmdType);
        public delegate void event_Manager_On_DateEventHandler(ushort eventCloudSize);
        public delegate void udp_file_transfer_okEventHandler(int filetype);
        public delegate void udp_file_transfer_errorEventHandler(int errorcode);
        public delegate void udp_file_transfer_deniedEventHandler();
        public delegate void udp_file_transfer_abortedEventHandler();
        /// <summary>
        /// amp_supervisor_new_data carries a byte index n, two short temperatures and two float
        /// values named as RMS output current and voltage.
        /// </summary>
        public delegate void amp_supervisor_new_dataEventHandler(byte n, short temp1, short temp2, float Iout_rms, float Vout_rms);
        public delegate void unplug_to_finish_fw_updateEventHandler();
        public delegate void cobranet_vumeters_receivedEventHandler();
        /// <summary>
        /// Zone, old input and new input are bytes here, so source numbers up to 255, including
        /// hidden sources from 101 upward, fit, while zone numbers are limited to 0..255.
        /// </summary>
        public delegate void evSimeZoneRoutingChangedEventHandler(byte zone, byte oldInput, byte newInput);
        public delegate void evSimeZoneGainChangedEventHandler(byte zone, byte newGain);
        public delegate void evSimeSourcesGainChangedEventHandler();
        public delegate void firmware_update_resultEventHandler(byte result);
        /// <summary>
        /// The comm-tool register callback passes device, chip, address and value as four ushorts,
        /// each limited to 0..65535.
        /// </summary>
        public delegate void evCommToolRegValReceivedEventHandler(ushort dev, ushort adicChip, ushort address, ushort value);
        public delegate void evAllAudioFileTxDoneEventHandler(byte dest);
        public delegate void evSwitchRuntimeStatsReceivedEventHandler(uint dltMcu, uint dltCm2);
        public delegate void cm2RuntimeStatusReceivedEventHandler(uint dltMcu, bool timeout, bool physical);
        public delegate void data_On_DateEventHandler();
        /// <summary>
        /// The zone is a byte, 0..255, which is fewer values than ZM_MAX_ZONES_COUNT (1024), so
        /// zone numbers above 255 cannot be passed through this callback.
        /// </summary>
        public delegate void evEMGStatusChangedEventHandler(byte zone, bool isEmg);
        public delegate void evAcsiModeChangedEventHandler();
        public delegate void evInstallationVersionChangedEventHandler();
        public delegate void device_reset_occurredEventHandler();
        public delegate void evAudioFileTxErrorEventHandler(byte dest);
        public delegate void evAudioFileTxSuccessEventHandler();
        public delegate void evSdFormatResultEventHandler(ushort type, bool status);
        public delegate void evUdpPassAccessRequestEventHandler();
        public delegate void evUdpPassAccessValidEventHandler();
        /// <summary>
        /// Invoking one of these fields while it is null throws NullReferenceException, so raising
        /// one needs a null check or ?.Invoke. Delegate.Combine and Delegate.Remove produce new
        /// instances, so copying the field to a local before the check avoids a race with another
        /// thread unsubscribing.
        /// </summary>
        private receive_Adau_Config_DataEventHandler receive_Adau_Config_DataEvent;
        private receive_Adau_Vum_ReadEventHandler receive_Adau_Vum_ReadEvent;
        private received_LogEventHandler received_LogEvent;
        private data_ChangedEventHandler data_ChangedEvent;
        private event_Manager_On_DateEventHandler event_Manager_On_DateEvent;
        private udp_file_transfer_okEventHandler udp_file_transfer_okEvent;
        private udp_file_transfer_errorEventHandler udp_file_transfer_errorEvent;
        private udp_file_transfer_deniedEventHandler udp_file_transfer_deniedEvent;
        private udp_file_transfer_abortedEventHandler udp_file_transfer_abortedEvent;
        private amp_supervisor_new_dataEventHandler amp_supervisor_new_dataEvent;
        private unplug_to_finish_fw_updateEventHandler unplug_to_finish_fw_updateEvent;
        private cobranet_vumeters_receivedEventHandler cobranet_vumeters_receivedEvent;
        private evSimeZoneRoutingChangedEventHandler evSimeZoneRoutingChangedEvent;
        private evSimeZoneGainChangedEventHandler evSimeZoneGainChangedEvent;
        private evSimeSourcesGainChangedEventHandler evSimeSourcesGainChangedEvent;
        private firmware_update_resultEventHandler firmware_update_resultEvent;
        private evCommToolRegValReceivedEventHandler evCommToolRegValReceivedEvent;
        private evAllAudioFileTxDoneEventHandler evAllAudioFileTxDoneEvent;
        private evSwitchRuntimeStatsReceivedEventHandler evSwitchRuntimeStatsReceivedEvent;
        private cm2RuntimeStatusReceivedEventHandler cm2RuntimeStatusReceivedEvent;
        private data_On_DateEventHandler data_On_DateEvent;
        private evEMGStatusChangedEventHandler evEMGStatusChangedEvent;
        private evAcsiModeChangedEventHandler evAcsiModeChangedEvent;
        private evInstallationVersionChangedEventHandler evInstallationVersionChangedEvent;
        private device_reset_occurredEventHandler device_reset_occurredEvent;
        private evAudioFileTxErrorEventHandler evAudioFileTxErrorEvent;
        private evAudioFileTxSuccessEventHandler evAudioFileTxSuccessEvent;
        private evSdFormatResultEventHandler evSdFormatResultEvent;
        private evUdpPassAccessRequestEventHandler evUdpPassAccessRequestEvent;

        private evUdpPassAccessValidEventHandler evUdpPassAccessValidEvent;

        // event manager
        private bool EVENT_MANAGER_DATA_ON_DATE;
        /// <summary>
        /// The event-manager subscription has the same shape as the audio record one: a bool plus
        /// an absolute DateTime timeout that defaults to DateTime.MinValue. EVENT_MANAGER_EDIT_MODE
        /// is a further, independent flag.
        /// </summary>
        private bool NEO240EN_EVENT_SUBSCRIPTION_ACTIVE;
        private DateTime NEO240EN_EVENT_SUBSCRIPTION_TIMEOUT;
        private bool EVENT_MANAGER_EDIT_MODE;
        /// <summary>
        /// validNums lists only the ten ASCII digits, so a membership test such as
        /// validNums.IndexOf(c) &gt;= 0 rejects the other Unicode decimal digits that char.IsDigit
        /// accepts.
        /// </summary>
        private const string validNums = "0123456789";
        /// <summary>
        /// validTriggersPA holds all fourteen TRIGGER_TYPE_ letters. validTriggersVA holds nine of
        /// them, exactly the PA set without the five in forbiddenTriggersForEvac (I, D, T, A, R).
        /// The letters are case-sensitive: R and r, A and a, E and e are different trigger types,
        /// so only an ordinal, case-sensitive comparison tells them apart.
        /// </summary>
        private const string validTriggersPA = "GIDTEURrCAaSeV";
        private const string validTriggersVA = "GEUrCaSeV";
        private const string forbiddenTriggersForEvac = "IDTAR";
        /// <summary>
        /// A public mutable field that starts false, so callers switch it directly and no
        /// validation runs when it changes.
        /// </summary>
        public bool disableVAEventsRestrictions;

        // file
        private const string NEO_EVENT_MANAGER_FILENAME = "events.bin";
        /// <summary>
        /// Events configuration uses parameter version 7 and the marker 0x4321 (17185 decimal),
        /// whose hex digits are those of the ACSI marker 0x1234 in reverse order.
        /// </summary>
        private const ushort EM_PARAMETER_VERSION = 7;
        private const ushort EM_MAGIC_NUMBER = 0x4321;
        /// <summary>
        /// Action codes run 1000..1016 in one unbroken block, while ACTION_EXECUTE_OTHER_ACTIONS is
        /// 0xFFFF (65535), the largest ushort, well clear of that block.
        /// </summary>
        private const ushort ACTION_SET_ROUTE = 1000;
        private const ushort ACTION_SET_VOLUME = 1001;
        private const ushort ACTION_SET_VOLUME_INCR = 1002;
        private const ushort ACTION_SET_MUTE = 1003;
        private const ushort ACTION_SEND_UDP_CMD = 1004;
        private const ushort ACTION_SEND_RS485_PA_CMD = 1005;
        private const ushort ACTION_SET_GPIO = 1006;
        private const ushort ACTION_PLAY_MSG = 1007;
        private const ushort ACTION_DELAY = 1008;
        private const ushort ACTION_UNDO_CHANGES = 1009;
        private const ushort ACTION_ENTER_EMG = 1010;  // en UI es EMG
        private const ushort ACTION_EXIT_EMG = 1011;
        private const ushort ACTION_SEND_RS485_VA_CMD = 1012;  // antiguo VA_CODE
        private const ushort ACTION_EVAC_ZONE = 1013;
        private const ushort ACTION_ALERT_ZONE = 1014;
        private const ushort ACTION_SET_ZONE_EMG = 1015;
        private const ushort ACTION_SET_EXTERNAL_FAULT = 1016;
        private const ushort ACTION_EXECUTE_OTHER_ACTIONS = 0xFFFF;


        // [15:12] item type
        // [11: 0] item index
        private const ushort ACTION_ITEM_TYPE_MASK = 0xF000;

        /// <summary>
        /// A 16-bit action item packs a type in the top four bits and an index in the low twelve:
        /// item = type | index. For zone 5, 0x2000 | 5 = 0x2005; then item &amp;
        /// ACTION_ITEM_TYPE_MASK is 0x2000 and item &amp; ACTION_ITEM_INDEX_MASK is 5. The index
        /// runs 0..4095, and a larger index would spill into the type bits.
        /// </summary>
        private const ushort ACTION_ITEM_INDEX_MASK = 0x0FFF;
        private const ushort ACTION_ITEM_TYPE_VALUE = 0x0000;
        /// <summary>
        /// ACTION_ITEM_TYPE_VALUE is 0, so a plain value item is just its index with no type bits
        /// set, and (item &amp; ACTION_ITEM_TYPE_MASK) == 0 holds for every item below 0x1000.
        /// VALUE_NEG takes the all-ones nibble 0xF000.
        /// </summary>
        private const ushort ACTION_ITEM_TYPE_VALUE_NEG = 0xF000;
        private const ushort ACTION_ITEM_TYPE_SOURCE = 0x1000;
        /// <summary>
        /// Type nibbles in use: 0 value, 1 source, 2 zone, 3 and 4 the two message kinds, 5 GPIO, 6
        /// UDP, 7 RS485, 8 error, A action and F negative value; nibbles 9, B, C, D and E have no
        /// constant here.
        /// </summary>
        private const ushort ACTION_ITEM_TYPE_ZONE = 0x2000;
        private const ushort ACTION_ITEM_TYPE_PLAY_MSG_TYPE1 = 0x3000; // mensaje de HCV
        private const ushort ACTION_ITEM_TYPE_PLAY_MSG_TYPE2 = 0x4000; // mensaje de audio record
        private const ushort ACTION_ITEM_TYPE_GPIO = 0x5000;
        private const ushort ACTION_ITEM_TYPE_UDP = 0x6000;
        private const ushort ACTION_ITEM_TYPE_RS485 = 0x7000;
        private const ushort ACTION_ITEM_TYPE_ERROR = 0x8000;
        private const ushort ACTION_ITEM_TYPE_ACTION = 0xA000; // indicate another action for special actions ex. EXIT_ALL_ZONES_EMG

        /// <summary>
        /// Index offsets share one item space: GPIO pins from 0, ECI inputs from 20, override
        /// outputs from 30. ECI input n sits at 20 + n, so 3 gives 23, and ECI inputs have ten
        /// indexes, 20..29, before override outputs begin. TRIGGER_GPIO_ECI_OFFSET further down
        /// uses the same 20.
        /// </summary>
        public const ushort ACTION_ITEM_GPIO_PIN_OFFSET = 0;

        public const ushort ACTION_ITEM_ECI_INPUT_OFFSET = 20;

        public const ushort ACTION_ITEM_OVERRIDE_OUT_OFFSET = 30;

        /// <summary>
        /// 32 external faults, matching the 32 codes each of ERROR_EXTERNAL_FAULT_1..32
        /// (1498..1529) and ERROR_EXTERNAL_LINK_FAULT_1..32 (1466..1497).
        /// </summary>
        public const byte ACTION_EXTERNAL_FAULT_NUM = 32;

        /// <summary>
        /// Triggers, conditions, actions and events are each capped at 99, so any count fits in two
        /// decimal digits; one event may reference up to 16 actions.
        /// </summary>
        public const ushort EM_MAX_TRIGGERS = 99;

        public const ushort EM_MAX_CONDITIONS = 99;

        public const ushort EM_MAX_ACTIONS = 99;

        public const ushort EM_MAX_EVENTS = 99;

        public const ushort EM_MAX_ACTIONS_PER_EVENT = 16;

        /// <summary>
        /// A condition expression may be up to 64 characters, built from the operator characters
        /// below and item references; names allow 31 characters and descriptions 63, one less than
        /// 32 and 64 respectively.
        /// </summary>
        public const ushort EM_MAX_EXPR_LENGTH = 64;

        public const ushort EM_MAX_NAME_LENGTH = 31;

        public const ushort EM_MAX_DESC_LENGTH = 63;

        // CONDICION DE LAS MAQUINAS ESTADO
        public const char COND_AND_CHR = '&';

        /// <summary>
        /// Each condition operator is a single character, so an expression can be scanned one
        /// character at a time, with operators told apart from everything else by equality against
        /// these five constants.
        /// </summary>
        public const char COND_OR_CHR = '|';
        public const char COND_NOT_CHR = '!';         
        public const char COND_OPEN_BRACKET_CHR = '(';
        public const char COND_CLOSE_BRACKET_CHR = ')';

        // TRIGGERS
        public const char TRIGGER_TYPE_GPIO = 'G';

        /// <summary>
        /// Each trigger type is one letter, and three pairs differ only by case: EVENT 'E' and ECI
        /// 'e', RS485 PA 'R' and RS485 VA 'r', ACSI 'A' and ACSI VA 'a'.
        /// </summary>
        public const char TRIGGER_TYPE_INPUT = 'I';
        public const char TRIGGER_TYPE_DATE = 'D';
        public const char TRIGGER_TYPE_TIME = 'T';
        public const char TRIGGER_TYPE_EVENT = 'E';
        public const char TRIGGER_TYPE_UDP = 'U';
        public const char TRIGGER_TYPE_RS485_PA = 'R';
        public const char TRIGGER_TYPE_RS485_VA = 'r';
        public const char TRIGGER_TYPE_CONDITION = 'C';
        public const char TRIGGER_TYPE_ACSI = 'A';
        public const char TRIGGER_TYPE_ACSI_VA = 'a';
        public const char TRIGGER_TYPE_SYS = 'S';
        public const char TRIGGER_TYPE_ECI = 'e';
        public const char TRIGGER_TYPE_EVENT_ADV = 'V';

        // EVENT RETURN TYPE
        public const byte EVENT_RET_SINGLE = 1;

        /// <summary>
        /// Event return types are 1..3; 0 matches none of them, so a zero-filled value carries no
        /// valid return type.
        /// </summary>
        public const byte EVENT_RET_INOUT = 2;
        public const byte EVENT_RET_ACTION = 3;
        /// <summary>
        /// The two trigger keys are lowercase strings; a Dictionary with the default string
        /// comparer is case-sensitive, so "Code" would not find "code".
        /// </summary>
        public const string TRIGGER_KEY_CODE = "code";
        public const string TRIGGER_KEY_DATA = "data";

        public const byte TRIGGER_GPIO_ECI_OFFSET = 20;

        // TYPE OF EVENT STATUS
        private const ushort FLAG_EVENT_STATUS_ACTIVE = 0x0001;

        /// <summary>
        /// The sixteen event status flags use each bit of a ushort once, 0x0001 through 0x8000, so
        /// any mix fits one value: ACTIVE | ENABLED = 0x0003, and (status &amp;
        /// FLAG_EVENT_STATUS_BLOCKED) != 0 tests the top bit. In C#, OR of two non-constant ushorts
        /// yields an int, so storing the result back into a ushort needs a cast.
        /// </summary>
        private const ushort FLAG_EVENT_STATUS_ENABLED = 0x0002;
        private const ushort FLAG_EVENT_STATUS_ENABLED_PARTIALLY = 0x0004;
        private const ushort FLAG_EVENT_STATUS_RUNNING = 0x0008;
        private const ushort FLAG_EVENT_STATUS_RUNNING_PARTIALLY = 0x0010;
        private const ushort FLAG_EVENT_STATUS_IN_USE = 0x0020;
        private const ushort FLAG_EVENT_STATUS_ACTION_RUNNING = 0x0040;
        private const ushort FLAG_EVENT_STATUS_ACTIONS_DONE = 0x0080;
        private const ushort FLAG_EVENT_STATUS_DELAY_RUNNING = 0x0100;
        private const ushort FLAG_EVENT_STATUS_TIMEOUT = 0x0200;
        private const ushort FLAG_EVENT_STATUS_FIRST_EXE_DONE = 0x0400;
        private const ushort FLAG_EVENT_STATUS_SOME_ACTION_DONE = 0x0800;
        private const ushort FLAG_EVENT_STATUS_RELAUNCH_ACTIONS = 0x1000;
        private const ushort FLAG_EVENT_STATUS_EXTERNAL_LAUNCH = 0x2000;
        private const ushort FLAG_EVENT_STATUS_HAS_SET_EMG = 0x4000;
        private const ushort FLAG_EVENT_STATUS_BLOCKED = 0x8000;

        /// <summary>
        /// FLAG_EM_CONDITION_CONFIG_DISABLED and FLAG_EM_EVENT_CONFIG_PARTIAL are both 0x0001, the
        /// same bit as FLAG_EVENT_STATUS_ACTIVE, so each set of flags only has meaning against its
        /// own field.
        /// </summary>
        private const ushort FLAG_EM_CONDITION_CONFIG_DISABLED = 0x0001;

        /// <summary>
        /// Event config flags take bits 0x0001 through 0x0080, eight in all. DISABLED is 0x0020,
        /// the same value as FLAG_EVENT_STATUS_IN_USE and FLAG_ITEM_STATUS_IN_USE, so which field a
        /// bit came from decides what it means.
        /// </summary>
        private const ushort FLAG_EM_EVENT_CONFIG_PARTIAL = 0x0001;
        private const ushort FLAG_EM_EVENT_CONFIG_UNDO_CHANGES = 0x0002;
        private const ushort FLAG_EM_EVENT_CONFIG_USES_PLAYER_1 = 0x0004;
        private const ushort FLAG_EM_EVENT_CONFIG_VA = 0x0008;
        private const ushort FLAG_EM_EVENT_CONFIG_REMEMBER_TRIGGER = 0x0010;
        private const ushort FLAG_EM_EVENT_CONFIG_DISABLED = 0x0020;
        private const ushort FLAG_EM_EVENT_CONFIG_USES_PLAYER_2 = 0x0040;
        private const ushort FLAG_EM_EVENT_CONFIG_VA_NOT_EVAC = 0x0080;
        /// <summary>
        /// FLAG_ITEM_STATUS_IN_USE is the byte 0x20, the same bit as the ushort
        /// FLAG_EVENT_STATUS_IN_USE, so an item status byte and the low byte of an event status
        /// share this bit's position.
        /// </summary>
        private const byte FLAG_ITEM_STATUS_IN_USE = 0x20;

        /// <summary>
        /// Same Tools.UDP type as sckUnicast, but a separate instance field that stays null until
        /// assigned.
        /// </summary>
        private Tools.UDP ntp_socket;

        // audio records

        // fijar longitud maxima del nombre
        public const ushort FILE_NAME_NEO_MAX_LEN = 12;

        /// <summary>
        /// Names stored on the device allow 12 characters, enough for an 8.3 name with its dot,
        /// while local names allow 255; a local name longer than 12 does not fit the device limit
        /// as it stands.
        /// </summary>
        public const ushort FILE_NAME_LOCAL_MAX_LEN = 255;
        /// <summary>
        /// _aux.wav and _fw.bin are base names; LOCAL_WAV_AUX_FILENAME is the instance field, null
        /// until assigned, that holds the local WAV name.
        /// </summary>
        private const string DEFAULT_WAV_AUX_FILENAME = "_aux.wav";
        private string LOCAL_WAV_AUX_FILENAME;
       
        private const string DEFAULT_FIRMWARE_AUX_FILENAME = "_fw.bin";
        /// <summary>
        /// The three file limits are one value in three units: 62 MB x 1024 = 63488 KB, and 63488 x
        /// 1024 = 65011712 bytes. Changing one without the other two breaks that agreement.
        /// </summary>
        public const int FILE_MAX_LENGHT_MB = 62;// OJO ERROR MENSAJE NNWK MAX PAYLOAD a pesar de que mencione al solicitar 62.02 al NEO
        public const int FILE_MAX_LENGHT_KB = 63488;
        public const int FILE_MAX_LENGHT_BYTES = 65011712;
        /// <summary>
        /// Up to 99 audio records totalling 1950 MB: 1950 x 1024 = 1996800 KB, x 1024 = 2044723200
        /// bytes, which still fits an int (maximum 2147483647). A total of 2048 MB or more would be
        /// 2147483648 bytes or more and overflow the int.
        /// </summary>
        public const int AUDIO_RECORDS_MAX_COUNT = 99;
        public const int AUDIO_RECORDS_MAX_SIZE_MB = 1950;
        public const int AUDIO_RECORDS_MAX_SIZE_KB = 1996800;
        public const int AUDIO_RECORDS_MAX_SIZE_BYTES = 2044723200;

        /// <summary>
        /// The base name qP_X.wav is 8 characters long, within the 12-character device name limit
        /// above, so the names built from it fit on the device.
        /// </summary>
        private const string AUDIO_QUEUE_FOLDER = "queue";

        // this filename accepts an identifier character at X position ("qP_" is play identifier; "qD_" is delete identifier)
        private const string AUDIO_QUEUE_BASE_FILENAME = "qP_X.wav";

        /// <summary>
        /// th, audioTx, fixBundleUpdateCtrl and checkFileExistsCtrl are single control records, so
        /// each tracks at most one transfer or check of its kind at a time.
        /// </summary>
        private sUDP_FILE_TRANSFER th;
        private sAUDIO_RECORD_TX_CONTROL audioTx;
        private sFW_UPDATE_BUNDLE_FIX_CONTROL fixBundleUpdateCtrl;

        private sUDP_CHECK_FILE_EXISTS checkFileExistsCtrl;

        /// <summary>
        /// Log types are 11, 22, 33 and 44, paired with the texts FLT, EMG, DIS and ERR; they are
        /// not a contiguous range, so a type is recognised by equality rather than by a range test.
        /// </summary>
        public const byte LOG_TYPE_FLT = 11;
        public const byte LOG_TYPE_EMG = 22;
        public const byte LOG_TYPE_DIS = 33;
        public const byte LOG_TYPE_ERR = 44;
        private const string LOG_TYPE_EMG_TEXT = "EMG";
        private const string LOG_TYPE_FLT_TEXT = "FLT";
        private const string LOG_TYPE_DIS_TEXT = "DIS";
        private const string LOG_TYPE_ERR_TEXT = "ERR";

        // OLD entries, perhaps obsolete now
        private const ushort LOG_OLD_EMG_FIRST_ENTRY = 0;

        /// <summary>
        /// Old EMG entries run 0..14 inclusive, below the FLT block (20..65), so the two never
        /// collide numerically; LOG_OLD_EMG_FIRST_ENTRY and LOG_OLD_EMG_ACTIVE_ZONE_X are both 0.
        /// </summary>
        private const ushort LOG_OLD_EMG_ACTIVE_ZONE_X = 0;
        /// <summary>
        /// Old zone texts end with a space, so "EMG RESET Zone " + 3 gives "EMG RESET Zone 3". The
        /// new _ZONE_X texts further down have no trailing space, so a zone number appended to them
        /// needs its own separator.
        /// </summary>
        private const string LOG_OLD_EMG_ACTIVE_ZONE_X_TEXT = "EMG state ACTIVE Zone ";
        private const ushort LOG_OLD_EMG_RESET_ZONE_X = 1;
        private const string LOG_OLD_EMG_RESET_ZONE_X_TEXT = "EMG RESET Zone ";
        private const ushort LOG_OLD_EMG_ACTIVE_LOCAL = 2;
        private const string LOG_OLD_EMG_ACTIVE_LOCAL_TEXT = "EMG state ACTIVE (local)";
        private const ushort LOG_OLD_EMG_RESET = 3;
        private const string LOG_OLD_EMG_RESET_TEXT = "EMG state RESET";
        private const ushort LOG_OLD_EMG_ACK = 4;
        private const string LOG_OLD_EMG_ACK_TEXT = "EMG state ACK";
        private const ushort LOG_OLD_EMG_EMSG_ON = 5;
        private const string LOG_OLD_EMG_EMSG_ON_TEXT = "EVAC MSG ON Zone ";
        private const ushort LOG_OLD_EMG_EMSG_OFF = 6;
        private const string LOG_OLD_EMG_EMSG_OFF_TEXT = "EVAC MSG OFF"; // OJO! Entry duplicada -> valores distintos entre antiguo y nuevo log
        private const ushort LOG_OLD_EMG_AMSG_ON = 7;
        private const string LOG_OLD_EMG_AMSG_ON_TEXT = "ALERT MSG ON Zone ";
        private const ushort LOG_OLD_EMG_AMSG_OFF = 8;
        private const string LOG_OLD_EMG_AMSG_OFF_TEXT = "ALERT MSG OFF"; // OJO! Entry duplicada -> valores distintos entre antiguo y nuevo log
        private const ushort LOG_OLD_EMG_EMIC_ON = 9;
        private const string LOG_OLD_EMG_EMIC_ON_TEXT = "EMIC ON Zone ";
        private const ushort LOG_OLD_EMG_EMIC_OFF = 10;
        private const string LOG_OLD_EMG_EMIC_OFF_TEXT = "EMIC OFF"; // OJO! Entry duplicada -> valores distintos entre antiguo y nuevo log
        private const ushort LOG_OLD_EMG_EMSG_ON_ALL = 11;
        private const string LOG_OLD_EMG_EMSG_ON_ALL_TEXT = "EVAC MSG ON ALL Zones";
        private const ushort LOG_OLD_EMG_AMSG_ON_ALL = 12;
        private const string LOG_OLD_EMG_AMSG_ON_ALL_TEXT = "ALERT MSG ON ALL Zones";
        private const ushort LOG_OLD_EMG_EMIC_ON_ALL = 13;
        private const string LOG_OLD_EMG_EMIC_ON_ALL_TEXT = "EMIC ON ALL Zones";
        private const ushort LOG_OLD_EMG_ACTIVE_REMOTE = 14;
        private const string LOG_OLD_EMG_ACTIVE_REMOTE_TEXT = "EMG State ACTIVE (Remote)";
        private const ushort LOG_OLD_EMG_LAST_ENTRY = 14;

        // entradas de EMG en nuevo log
        private const ushort LOG_EMG_FIRST_ENTRY = 200;

        /// <summary>
        /// New EMG entries run 200..221. From 204 upward they alternate: an even code is the
        /// all-zones form and the next odd code the single-zone form, so zone code = all-zones code
        /// + 1, for example SILENCE_ALL_ZONES 208 and SILENCE_ZONE_X 209.
        /// </summary>
        private const ushort LOG_EMG_ACTIVE_SYS_LOCAL = 200;
        private const string LOG_EMG_ACTIVE_SYS_LOCAL_TEXT = "EMG State ACTIVE (Local)";
        private const ushort LOG_EMG_ACTIVE_SYS_REMOTE = 201;
        private const string LOG_EMG_ACTIVE_SYS_REMOTE_TEXT = "EMG State ACTIVE (Remote)";
        private const ushort LOG_EMG_RESET_SYS = 202;
        private const string LOG_EMG_RESET_SYS_TEXT = "EMG State RESET";
        private const ushort LOG_EMG_ACK_SYS = 203;
        private const string LOG_EMG_ACK_SYS_TEXT = "EMG State ACK";
        private const ushort LOG_EMG_ACTIVE_ALL_ZONES = 204;
        private const string LOG_EMG_ACTIVE_ALL_ZONES_TEXT = "EMG State ACTIVE All Zones";
        private const ushort LOG_EMG_ACTIVE_ZONE_X = 205;
        private const string LOG_EMG_ACTIVE_ZONE_X_TEXT = "EMG State ACTIVE Zone";
        private const ushort LOG_EMG_RESET_ALL_ZONES = 206;
        private const string LOG_EMG_RESET_ALL_ZONES_TEXT = "EMG State RESET All Zones";
        private const ushort LOG_EMG_RESET_ZONE_X = 207;
        private const string LOG_EMG_RESET_ZONE_X_TEXT = "EMG State RESET Zone";
        private const ushort LOG_EMG_SILENCE_ALL_ZONES = 208;
        private const string LOG_EMG_SILENCE_ALL_ZONES_TEXT = "EMG SILENCE All Zones";
        private const ushort LOG_EMG_SILENCE_ZONE_X = 209;
        private const string LOG_EMG_SILENCE_ZONE_X_TEXT = "EMG SILENCE Zone";
        private const ushort LOG_EMG_EMIC_ON_ALL_ZONES = 210;
        private const string LOG_EMG_EMIC_ON_ALL_ZONES_TEXT = "EMIC ON ALL Zones";
        private const ushort LOG_EMG_EMIC_ON_ZONE_X = 211;
        private const string LOG_EMG_EMIC_ON_ZONE_X_TEXT = "EMIC ON Zone";
        private const ushort LOG_EMG_EMIC_OFF_ALL_ZONES = 212;
        private const string LOG_EMG_EMIC_OFF_ALL_ZONES_TEXT = "EMIC OFF ALL Zones";
        private const ushort LOG_EMG_EMIC_OFF_ZONE_X = 213;
        private const string LOG_EMG_EMIC_OFF_ZONE_X_TEXT = "EMIC OFF Zone";
        private const ushort LOG_EMG_EMSG_ON_ALL_ZONES = 214;
        private const string LOG_EMG_EMSG_ON_ALL_ZONES_TEXT = "EVAC MSG ON ALL Zones";
        private const ushort LOG_EMG_EMSG_ON_ZONE_X = 215;
        private const string LOG_EMG_EMSG_ON_ZONE_X_TEXT = "EVAC MSG ON Zone";
        private const ushort LOG_EMG_EMSG_OFF_ALL_ZONES = 216;
        private const string LOG_EMG_EMSG_OFF_ALL_ZONES_TEXT = "EVAC MSG OFF ALL Zones";
        private const ushort LOG_EMG_EMSG_OFF_ZONE_X = 217;
        private const string LOG_EMG_EMSG_OFF_ZONE_X_TEXT = "EVAC MSG OFF Zone";
        private const ushort LOG_EMG_AMSG_ON_ALL_ZONES = 218;
        private const string LOG_EMG_AMSG_ON_ALL_ZONES_TEXT = "ALERT MSG ON ALL Zones";
        private const ushort LOG_EMG_AMSG_ON_ZONE_X = 219;
        private const string LOG_EMG_AMSG_ON_ZONE_X_TEXT = "ALERT MSG ON Zone";
        private const ushort LOG_EMG_AMSG_OFF_ALL_ZONES = 220;
        private const string LOG_EMG_AMSG_OFF_ALL_ZONES_TEXT = "ALERT MSG OFF ALL Zones";
        private const ushort LOG_EMG_AMSG_OFF_ZONE_X = 221;
        private const string LOG_EMG_AMSG_OFF_ZONE_X_TEXT = "ALERT MSG OFF Zone";
        private const ushort LOG_EMG_LAST_ENTRY = 221;

        // entradas de usadas FLT en nuevo log
        private const ushort LOG_FLT_FIRST_ENTRY = 20;

        /// <summary>
        /// FLT entries run 20..65. Texts ending in a space take a number appended directly, such as
        /// "Open circuit fault on line " + 4, while those with a {0} placeholder, from 53 onward,
        /// are filled by String.Format.
        /// </summary>
        private const ushort LOG_FLT_EMG_POWER = 20;
        private const string LOG_FLT_EMG_POWER_TEXT = "EMG power fault";
        private const ushort LOG_FLT_MAIN_POWER = 21;
        private const string LOG_FLT_MAIN_POWER_TEXT = "Main power fault";
        private const ushort LOG_FLT_CIE_EMG_PATH = 22;
        private const string LOG_FLT_CIE_EMG_PATH_TEXT = "CIE path fault EMG";
        private const ushort LOG_FLT_NETWORK = 23;
        private const string LOG_FLT_NETWORK_TEXT = "Network link fault";
        private const ushort LOG_FLT_PROT_AMP_CH_X = 24;
        private const string LOG_FLT_PROT_AMP_CH_X_TEXT = "Amp protection fault on ch ";
        private const ushort LOG_FLT_PROT_FUSE_X = 25;
        private const string LOG_FLT_PROT_FUSE_X_TEXT = "Fuse protection fault on ch ";
        private const ushort LOG_FLT_EMIC = 26;
        private const string LOG_FLT_EMIC_TEXT = "Emic fault";
        private const ushort LOG_FLT_OPENC_LINE_X = 27;
        private const string LOG_FLT_OPENC_LINE_X_TEXT = "Open circuit fault on line ";
        private const ushort LOG_FLT_SHORTC_LINE_X = 28;
        private const string LOG_FLT_SHORTC_LINE_X_TEXT = "Short circuit fault on line ";
        private const ushort LOG_FLT_SYS_SAFE_MODE = 29;
        private const string LOG_FLT_SYS_SAFE_MODE_TEXT = "Sys safe mode";
        private const ushort LOG_FLT_SYS_CFG = 30;
        private const string LOG_FLT_SYS_CFG_TEXT = "Sys CFG fault";
        private const ushort LOG_FLT_CIE_Zx_PATH = 31;
        private const string LOG_FLT_CIE_Zx_PATH_TEXT = "CIE path fault Z";
        private const ushort LOG_FLT_CIE_RST_PATH = 32;
        private const string LOG_FLT_CIE_RST_PATH_TEXT = "CIE path fault RST";
        private const ushort LOG_FLT_EOL_LINE_A = 33;
        private const string LOG_FLT_EOL_LINE_A_TEXT = "EOL failure on line %iA";
        private const ushort LOG_FLT_EOL_LINE_B = 34;
        private const string LOG_FLT_EOL_LINE_B_TEXT = "EOL failure on line %iB";
        private const ushort LOG_FLT_INVALID_MEAS_LINE_X = 35;
        private const string LOG_FLT_INVALID_MEAS_LINE_X_TEXT = "Invalid measurements on line ";
        private const ushort LOG_FLT_FLEXNET_LINK_ERROR_X = 36;
        private const string LOG_FLT_FLEXNET_LINK_ERROR_X_TEXT = "Link failure with device ";
        private const ushort LOG_FLT_REMOTE_ECI_ON_DEV_X = 37;
        private const string LOG_FLT_REMOTE_ECI_ON_DEV_X_TEXT = "Remote ECI failure on dev ";
        private const ushort LOG_FLT_REMOTE_ECI_FAILURE = 38;
        private const string LOG_FLT_REMOTE_ECI_FAILURE_TEXT = "Remote ECI failure";
        private const ushort LOG_FLT_NETWORK_BACKUP_ACTIVE = 39;
        private const string LOG_FLT_NETWORK_BACKUP_ACTIVE_TEXT = "Network backup link active";
        private const ushort LOG_FLT_REMOTE_EMIC_FAILURE = 40;
        private const string LOG_FLT_REMOTE_EMIC_FAILURE_TEXT = "Remote EMIC Failure";
        private const ushort LOG_FLT_SYS_ON_DEV_X = 41;
        private const string LOG_FLT_SYS_ON_DEV_X_TEXT = "System fault on device ";
        private const ushort LOG_FLT_SYS_HW = 42;
        private const string LOG_FLT_SYS_HW_TEXT = "Sys Hardware fault";
        private const ushort LOG_FLT_OPENC_LINE_X_A = 43;
        private const string LOG_FLT_OPENC_LINE_X_A_TEXT = "Open circuit fault on branch A line ";
        private const ushort LOG_FLT_OPENC_LINE_X_B = 44;
        private const string LOG_FLT_OPENC_LINE_X_B_TEXT = "Open circuit fault on branch B line ";
        private const ushort LOG_FLT_SHORTC_LINE_X_A = 45;
        private const string LOG_FLT_SHORTC_LINE_X_A_TEXT = "Short circuit fault on branch A line ";
        private const ushort LOG_FLT_SHORTC_LINE_X_B = 46;
        private const string LOG_FLT_SHORTC_LINE_X_B_TEXT = "Short circuit fault on branch B line ";
        private const ushort LOG_FLT_INVALID_CALIBRATION_LINE_X = 47;
        private const string LOG_FLT_INVALID_CALIBRATION_LINE_X_TEXT = "Invalid calibration on line ";
        private const ushort LOG_FLT_INDETERMINED_ERROR_LINE_X = 48;
        private const string LOG_FLT_INDETERMINED_ERROR_LINE_X_TEXT = "Indetermined error on line ";

        private const ushort LOG_FLT_CLASS_A_BACKUP_ACTIVE_LINE_X = 49;
        private const string LOG_FLT_CLASS_A_BACKUP_ACTIVE_LINE_X_TEXT = "Class A backup active ";
        private const ushort LOG_FLT_CONFIG_LOST = 50;
        private const string LOG_FLT_CONFIG_LOST_TEXT = "SYSTEM FLT Config Lost";
        private const ushort LOG_FLT_VA_MESSAGE_ERROR = 51;
        private const string LOG_FLT_VA_MESSAGE_ERROR_TEXT = "SYSTEM FLT VA Message Error";
        private const ushort LOG_FLT_MEMORY_HW_ERROR = 52;
        private const string LOG_FLT_MEMORY_HW_ERROR_TEXT = "SYSTEM FLT Memory HW Error";
        private const ushort LOG_FLT_ACSI_DEV_X_EMIC_ERROR = 53;
        /// <summary>
        /// String.Format(LOG_FLT_ACSI_DEV_X_EMIC_ERROR_TEXT, 7) yields "ACSI device #7 EMIC Error";
        /// the LINK and LOCAL texts below follow the same pattern.
        /// </summary>
        private const string LOG_FLT_ACSI_DEV_X_EMIC_ERROR_TEXT = "ACSI device #{0} EMIC Error";

        private const ushort LOG_FLT_ACSI_DEV_X_LINK_ERROR = 54;
        private const string LOG_FLT_ACSI_DEV_X_LINK_ERROR_TEXT = "ACSI device #{0} Link Error";
        private const ushort LOG_FLT_ACSI_DEV_X_LOCAL_ERROR = 55;
        private const string LOG_FLT_ACSI_DEV_X_LOCAL_ERROR_TEXT = "ACSI device #{0} Local Error";

        /// <summary>
        /// Both external fault texts keep a trailing space after the {0} placeholder, so the
        /// formatted string ends in a space as well.
        /// </summary>
        private const ushort LOG_FLT_EXTERNAL_LINK_FAULT_ERROR_X = 56;
        private const string LOG_FLT_EXTERNAL_LINK_FAULT_ERROR_X_TEXT = "External Link FLT #{0} ";
        private const ushort LOG_FLT_EXTERNAL_FAULT_ERROR_X = 57;
        private const string LOG_FLT_EXTERNAL_FAULT_ERROR_X_TEXT = "External Fault #{0} ";

        private const ushort LOG_FLT_TX_AUDIO_LINK_ERROR_DEV_X = 58;
        private const string LOG_FLT_TX_AUDIO_LINK_ERROR_DEV_X_TEXT = "Audio link failure with device  ";
        private const ushort LOG_FLT_AUDIO_LINK_ERROR = 59;
        private const string LOG_FLT_AUDIO_LINK_ERROR_TEXT = "Audio Tx link failure";

        private const ushort LOG_FLT_NETWORK_BACKUP_LINK_ERROR = 60;
        private const string LOG_FLT_NETWORK_BACKUP_LINK_ERROR_TEXT = "Network backup link error";

        // NUNCA ANTES USADOS EN SIME PERO SI LO USAN YA EN EL NEO; EN EL SIME O SE USABAN EL PASADO O SE CONSIDERABAN SYS_FLT's
        private const ushort LOG_FLT_BACKUP_CONTROLLER_LINK_ERROR = 61; // sys fault that doesn't affect the controller

        private const string LOG_FLT_BACKUP_CONTROLLER_LINK_ERROR_TEXT = "Backup controller link error";
        private const ushort LOG_FLT_BACKUP_CONTROLLER_ACTIVATED = 62; // sys fault that affects the controller
        private const string LOG_FLT_BACKUP_CONTROLLER_ACTIVATED_TEXT = "Backup controller active";

        private const ushort LOG_FLT_ACSINET_SENDER_LINK_ERROR = 63; // sys fault
        private const string LOG_FLT_ACSINET_SENDER_LINK_ERROR_TEXT = "ACSINet sender link error";
        private const ushort LOG_FLT_ACSINET_SENDER_LOCAL_ERROR = 64; // sys fault
        private const string LOG_FLT_ACSINET_SENDER_LOCAL_ERROR_TEXT = "ACSINet sender local error";
        private const ushort LOG_FLT_ACSINET_SENDER_POWER_ERROR = 65; // sys fault
        private const string LOG_FLT_ACSINET_SENDER_POWER_ERROR_TEXT = "ACSINet sender power error";

        /// <summary>
        /// 65 is the ACSINet sender power error, so an inclusive test from LOG_FLT_FIRST_ENTRY (20)
        /// to this value covers every FLT entry declared here.
        /// </summary>
        private const ushort LOG_FLT_LAST_ENTRY = 65;

        // entradas de usadas DIS en nuevo log
        private const ushort LOG_DIS_FIRST_ENTRY = 140;

        // Zone Disarm;"Zone Disarm"
        private const ushort LOG_DIS_ZONE_X_DIS_OLD = 40;

        /// <summary>
        /// New DIS entries are the old ones plus 100: 40 becomes 140 and 41 becomes 141. The old
        /// values fall inside the FLT range 20..65, where 40 is also LOG_FLT_REMOTE_EMIC_FAILURE
        /// and 41 LOG_FLT_SYS_ON_DEV_X, so an old DIS value cannot be told from an FLT value by
        /// number alone.
        /// </summary>
        private const ushort LOG_DIS_ZONE_X_DIS = 140;
        private const string LOG_DIS_ZONE_X_DIS_TEXT = "Rearmed zone ";
        private const ushort LOG_DIS_ZONE_X_ENA_OLD = 41;
        private const ushort LOG_DIS_ZONE_X_ENA = 141;
        private const string LOG_DIS_ZONE_X_ENA_TEXT = "Disarmed zone ";
        private const ushort LOG_DIS_LAST_ENTRY = 141;

        // entradas de usadas ERROR en nuevo log
        // posible duplicidad ERROR - FLT en el processengineeringlog, por eso hay que cambiar nums!!!
        private const ushort ERROR_FIRST_ENTRY = 1001;

        /// <summary>
        /// Error entries run from ERROR_FIRST_ENTRY (1001) to ERROR_LAST_ENTRY (1537). Expander
        /// errors take 1001..1015, so expander n is 1000 + n.
        /// </summary>
        private const ushort ERROR_EXPANSOR_1 = 1001;
        private const string ERROR_EXPANSOR_1_TEXT = "Error on expander #1 (FR-LEDS-CH_2)";
        private const ushort ERROR_EXPANSOR_2 = 1002;
        private const string ERROR_EXPANSOR_2_TEXT = "Error on expander #2 (FR-LEDS-CH_1)";
        private const ushort ERROR_EXPANSOR_3 = 1003;
        private const string ERROR_EXPANSOR_3_TEXT = "Error on expander #3 (FR-LEDS-GEN)";
        private const ushort ERROR_EXPANSOR_4 = 1004;
        private const string ERROR_EXPANSOR_4_TEXT = "Error on expander #4 (PB-RST)";
        private const ushort ERROR_EXPANSOR_5 = 1005;
        private const string ERROR_EXPANSOR_5_TEXT = "Error on expander #5 (PB-RDY-1)";
        private const ushort ERROR_EXPANSOR_6 = 1006;
        private const string ERROR_EXPANSOR_6_TEXT = "Error on expander #6 (PB-RDY-2)";
        private const ushort ERROR_EXPANSOR_7 = 1007;
        private const string ERROR_EXPANSOR_7_TEXT = "Error on expander #7 (TR-BATT-24V)";
        private const ushort ERROR_EXPANSOR_8 = 1008;
        private const string ERROR_EXPANSOR_8_TEXT = "Error on expander #8 (TR-GPIO)";
        private const ushort ERROR_EXPANSOR_9 = 1009;
        private const string ERROR_EXPANSOR_9_TEXT = "Error on expander #9 (TR-LEDS)";
        private const ushort ERROR_EXPANSOR_10 = 1010;
        private const string ERROR_EXPANSOR_10_TEXT = "Error on expander #10 (TR-EOL)";
        private const ushort ERROR_EXPANSOR_11 = 1011;
        private const string ERROR_EXPANSOR_11_TEXT = "Error on expander #11 (ISL-1)";
        private const ushort ERROR_EXPANSOR_12 = 1012;
        private const string ERROR_EXPANSOR_12_TEXT = "Error on expander #12 (ISL-2)";
        private const ushort ERROR_EXPANSOR_13 = 1013;
        private const string ERROR_EXPANSOR_13_TEXT = "Error on expander #13 (ETX)";
        private const ushort ERROR_EXPANSOR_14 = 1014;
        private const string ERROR_EXPANSOR_14_TEXT = "Error on expander #14";
        private const ushort ERROR_EXPANSOR_15 = 1015;
        private const string ERROR_EXPANSOR_15_TEXT = "Error on expander #15";
        private const ushort ERROR_EEPROM_ETX = 1016;
        private const string ERROR_EEPROM_ETX_TEXT = "Error on ETX eeprom memory";
        private const ushort ERROR_SD_ETX = 1017;
        private const string ERROR_SD_ETX_TEXT = "Error on ETX SD memory";
        private const ushort ERROR_SD_FR = 1018;
        private const string ERROR_SD_FR_TEXT = "Error on FR SD memory";
        private const ushort ERROR_ADAU_DSP1 = 1019;
        private const string ERROR_ADAU_DSP1_TEXT = "Error on ADAU DSP #1";
        private const ushort ERROR_ADAU_DSP2 = 1020;
        private const string ERROR_ADAU_DSP2_TEXT = "Error on ADAU DSP #2";
        private const ushort ERROR_RTC = 1021;
        private const string ERROR_RTC_TEXT = "Error on RTC";
        private const ushort ERROR_SWITCH = 1022;
        private const string ERROR_SWITCH_TEXT = "Error on switch";
        private const ushort ERROR_OVERTEMPERATURE = 1023;
        private const string ERROR_SOBRETEMPERATURA_TEXT = "Error over-temperature";
        private const ushort ERROR_DEVICE_NTC_1 = 1024;
        private const string ERROR_DEVICE_NTC_1_TEXT = "Error NTC #1";
        private const ushort ERROR_DEVICE_NTC_2 = 1025;
        private const string ERROR_DEVICE_NTC_2_TEXT = "Error NTC #2";
        private const ushort ERROR_MIC_PTT = 1026;
        private const string ERROR_MIC_PTT_TEXT = "Error Mic PTT";
        private const ushort ERROR_ECI_EMG = 1027;
        private const string ERROR_ECI_EMG_TEXT = "Error CIE status input EMG";
        private const ushort ERROR_ADAU_FLASH_CODE_MISSING = 1028;
        private const string ERROR_ADAU_FLASH_CODE_MISSING_TEXT = "Adau ext code missing in flash";
        private const ushort ERROR_ADAU_FLASH_CODE_LINK = 1029;
        private const string ERROR_ADAU_FLASH_CODE_LINK_TEXT = "Adau ext code linking error";
        private const ushort ERROR_ADAU_SD_FILE_MISSING = 1030;
        private const string ERROR_ADAU_SD_FILE_MISSING_TEXT = "Adau ext code file missing on SD";
        private const ushort ERROR_ADAU_SD_FILE_LOADING = 1031;
        private const string ERROR_ADAU_SD_FILE_LOADING_TEXT = "Error loading Adau ext SD file";
        private const ushort ERROR_ADAU_SD_FILE_CREATING = 1032;
        private const string ERROR_ADAU_SD_FILE_CREATING_TEXT = "Error creating Adau ext SD file";
        private const ushort ERROR_ADAU_LOADING_DEFAULTS = 1033;
        private const string ERROR_ADAU_LOADING_DEFAULTS_TEXT = "Error loading Adau defaults";
        private const ushort ERROR_WEB_MISSING = 1034;
        private const string ERROR_WEB_MISSING_TEXT = "Web file is missing";
        private const ushort ERROR_EEPROM_MAC = 1035;
        private const string ERROR_EEPROM_MAC_TEXT = "MAC eeprom error";
        private const ushort ERROR_DATETIME_LOST = 1036;
        private const string ERROR_DATETIME_LOST_TEXT = "Error date and time lost";
        private const ushort ERROR_LOG_CACHE_OVERFLOW = 1037;
        private const string ERROR_LOG_CACHE_OVERFLOW_TEXT = "Error log cache overflow";
        /// <summary>
        /// ECI zone errors use 1037 + n for zones 1..8 (1038..1045), and a missing ACSI device at
        /// address n is 1045 + n (1046..1053).
        /// </summary>
        private const ushort ERROR_LOG_ECI_ZONE_1 = 1038;
        private const string ERROR_LOG_ECI_ZONE_1_TEXT = "Error CIE status input Z1";
        private const ushort ERROR_LOG_ECI_ZONE_2 = 1039;
        private const string ERROR_LOG_ECI_ZONE_2_TEXT = "Error CIE status input Z2";
        private const ushort ERROR_LOG_ECI_ZONE_3 = 1040;
        private const string ERROR_LOG_ECI_ZONE_3_TEXT = "Error CIE status input Z3";
        private const ushort ERROR_LOG_ECI_ZONE_4 = 1041;
        private const string ERROR_LOG_ECI_ZONE_4_TEXT = "Error CIE status input Z4";
        private const ushort ERROR_LOG_ECI_ZONE_5 = 1042;
        private const string ERROR_LOG_ECI_ZONE_5_TEXT = "Error CIE status input Z5";
        private const ushort ERROR_LOG_ECI_ZONE_6 = 1043;
        private const string ERROR_LOG_ECI_ZONE_6_TEXT = "Error CIE status input Z6";
        private const ushort ERROR_LOG_ECI_ZONE_7 = 1044;
        private const string ERROR_LOG_ECI_ZONE_7_TEXT = "Error CIE status input Z7";
        private const ushort ERROR_LOG_ECI_ZONE_8 = 1045;
        private const string ERROR_LOG_ECI_ZONE_8_TEXT = "Error CIE status input Z8";
        private const ushort ERROR_MISSING_ACSI_DEVICE_1 = 1046;
        private const string ERROR_MISSING_ACSI_DEVICE_1_TEXT = "Error ACSI device missing on addr #1";
        private const ushort ERROR_MISSING_ACSI_DEVICE_2 = 1047;
        private const string ERROR_MISSING_ACSI_DEVICE_2_TEXT = "Error ACSI device missing on addr #2";
        private const ushort ERROR_MISSING_ACSI_DEVICE_3 = 1048;
        private const string ERROR_MISSING_ACSI_DEVICE_3_TEXT = "Error ACSI device missing on addr #3";
        private const ushort ERROR_MISSING_ACSI_DEVICE_4 = 1049;
        private const string ERROR_MISSING_ACSI_DEVICE_4_TEXT = "Error ACSI device missing on addr #4";
        private const ushort ERROR_MISSING_ACSI_DEVICE_5 = 1050;
        private const string ERROR_MISSING_ACSI_DEVICE_5_TEXT = "Error ACSI device missing on addr #5";
        private const ushort ERROR_MISSING_ACSI_DEVICE_6 = 1051;
        private const string ERROR_MISSING_ACSI_DEVICE_6_TEXT = "Error ACSI device missing on addr #6";
        private const ushort ERROR_MISSING_ACSI_DEVICE_7 = 1052;
        private const string ERROR_MISSING_ACSI_DEVICE_7_TEXT = "Error ACSI device missing on addr #7";
        private const ushort ERROR_MISSING_ACSI_DEVICE_8 = 1053;
        private const string ERROR_MISSING_ACSI_DEVICE_8_TEXT = "Error ACSI device missing on addr #8";
        private const ushort ERROR_TFT_SCREEN = 1054;
        private const string ERROR_TFT_SCREEN_TEXT = "Error TFT screen failure";
        private const ushort ERROR_MAIN_POWER = 1055;
        private const string ERROR_MAIN_POWER_TEXT = "Error main power supply";
        private const ushort ERROR_EMG_POWER_BATT = 1056;
        private const string ERROR_EMG_POWER_BATT_TEXT = "Error EMG power supply (battery)";
        private const ushort ERROR_OVERTEMP_AMP_1 = 1057;
        private const string ERROR_OVERTEMP_AMP_1_TEXT = "Error overtemperature on amplifier #1";
        private const ushort ERROR_OVERTEMP_AMP_2 = 1058;
        private const string ERROR_OVERTEMP_AMP_2_TEXT = "Error overtemperature on amplifier #2";
        private const ushort ERROR_TEMP_SENSOR_AMP_1 = 1059;
        private const string ERROR_TEMP_SENSOR_AMP_1_TEXT = "Error temperature sensor on amp. #1";
        private const ushort ERROR_TEMP_SENSOR_AMP_2 = 1060;
        private const string ERROR_TEMP_SENSOR_AMP_2_TEXT = "Error temperature sensor on amp. #2";
        private const ushort ERROR_AMP_1A_NOT_READY = 1061;
        private const string ERROR_AMP_1A_NOT_READY_TEXT = "Error amplifier 1A not ready";
        private const ushort ERROR_AMP_1B_NOT_READY = 1062;
        private const string ERROR_AMP_1B_NOT_READY_TEXT = "Error amplifier 1B not ready";
        private const ushort ERROR_AMP_2A_NOT_READY = 1063;
        private const string ERROR_AMP_2A_NOT_READY_TEXT = "Error amplifier 2A not ready";
        private const ushort ERROR_AMP_2B_NOT_READY = 1064;
        private const string ERROR_AMP_2B_NOT_READY_TEXT = "Error amplifier 2B not ready";
        /// <summary>
        /// Test gain failures use 1064 + ch for channels 1..8, giving 1065..1072.
        /// </summary>
        private const ushort ERROR_TEST_GAIN_FAILURE_CH1 = 1065;
        private const string ERROR_TEST_GAIN_FAILURE_CH1_TEXT = "Error test gain on amplifier CH1";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH2 = 1066;
        private const string ERROR_TEST_GAIN_FAILURE_CH2_TEXT = "Error test gain on amplifier CH2";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH3 = 1067;
        private const string ERROR_TEST_GAIN_FAILURE_CH3_TEXT = "Error test gain on amplifier CH3";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH4 = 1068;
        private const string ERROR_TEST_GAIN_FAILURE_CH4_TEXT = "Error test gain on amplifier CH4";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH5 = 1069;
        private const string ERROR_TEST_GAIN_FAILURE_CH5_TEXT = "Error test gain on amplifier CH5";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH6 = 1070;
        private const string ERROR_TEST_GAIN_FAILURE_CH6_TEXT = "Error test gain on amplifier CH6";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH7 = 1071;
        private const string ERROR_TEST_GAIN_FAILURE_CH7_TEXT = "Error test gain on amplifier CH7";
        private const ushort ERROR_TEST_GAIN_FAILURE_CH8 = 1072;
        private const string ERROR_TEST_GAIN_FAILURE_CH8_TEXT = "Error test gain on amplifier CH8";
        private const ushort ERROR_CM2_MODULE_NOT_FOUND = 1073;
        private const string ERROR_CM2_MODULE_NOT_FOUND_TEXT = "Error CM2 module not found";
        private const ushort ERROR_WATCHDOG_RESET = 1074;
        private const string ERROR_WATCHDOG_RESET_TXT = "Error, watchdog reset occurred";
        private const ushort ERROR_PRESET_LOAD_FAILED = 1075;
        private const string ERROR_PRESET_LOAD_FAILED_TXT = "Error preset load failed";
        private const ushort ERROR_SWITCHING_TO_BACKUP = 1076;
        private const string ERROR_SWITCHING_TO_BACKUP_TXT = "Error switching to backup channel";
        /// <summary>
        /// ACSI noise on address n is 1076 + n (1077..1084) and a missing VAP at address n is 1085
        /// + n (1086..1093); ERROR_ACSI_POWER, 1085, sits between the two runs.
        /// </summary>
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_1 = 1077;
        private const string ERROR_ACSI_NOISE_ON_ADDR_1_TEXT = "Error noise on ACSI addr 1";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_2 = 1078;
        private const string ERROR_ACSI_NOISE_ON_ADDR_2_TEXT = "Error noise on ACSI addr 2";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_3 = 1079;
        private const string ERROR_ACSI_NOISE_ON_ADDR_3_TEXT = "Error noise on ACSI addr 3";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_4 = 1080;
        private const string ERROR_ACSI_NOISE_ON_ADDR_4_TEXT = "Error noise on ACSI addr 4";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_5 = 1081;
        private const string ERROR_ACSI_NOISE_ON_ADDR_5_TEXT = "Error noise on ACSI addr 5";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_6 = 1082;
        private const string ERROR_ACSI_NOISE_ON_ADDR_6_TEXT = "Error noise on ACSI addr 6";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_7 = 1083;
        private const string ERROR_ACSI_NOISE_ON_ADDR_7_TEXT = "Error noise on ACSI addr 7";
        private const ushort ERROR_ACSI_NOISE_ON_ADDR_8 = 1084;
        private const string ERROR_ACSI_NOISE_ON_ADDR_8_TEXT = "Error noise on ACSI addr 8";
        private const ushort ERROR_ACSI_POWER = 1085;
        private const string ERROR_ACSI_POWER_TEXT = "Error ACSI bus power fault";
        private const ushort ERROR_ACSI_FIRE_PANEL_1_MISSING = 1086;
        private const string ERROR_ACSI_FIRE_PANEL_1_MISSING_TEXT = "Missing VAP at ACSI addr #1";
        private const ushort ERROR_ACSI_FIRE_PANEL_2_MISSING = 1087;
        private const string ERROR_ACSI_FIRE_PANEL_2_MISSING_TEXT = "Missing VAP at ACSI addr #2";
        private const ushort ERROR_ACSI_FIRE_PANEL_3_MISSING = 1088;
        private const string ERROR_ACSI_FIRE_PANEL_3_MISSING_TEXT = "Missing VAP at ACSI addr #3";
        private const ushort ERROR_ACSI_FIRE_PANEL_4_MISSING = 1089;
        private const string ERROR_ACSI_FIRE_PANEL_4_MISSING_TEXT = "Missing VAP at ACSI addr #4";
        private const ushort ERROR_ACSI_FIRE_PANEL_5_MISSING = 1090;
        private const string ERROR_ACSI_FIRE_PANEL_5_MISSING_TEXT = "Missing VAP at ACSI addr #5";
        private const ushort ERROR_ACSI_FIRE_PANEL_6_MISSING = 1091;
        private const string ERROR_ACSI_FIRE_PANEL_6_MISSING_TEXT = "Missing VAP at ACSI addr #6";
        private const ushort ERROR_ACSI_FIRE_PANEL_7_MISSING = 1092;
        private const string ERROR_ACSI_FIRE_PANEL_7_MISSING_TEXT = "Missing VAP at ACSI addr #7";
        private const ushort ERROR_ACSI_FIRE_PANEL_8_MISSING = 1093;
        private const string ERROR_ACSI_FIRE_PANEL_8_MISSING_TEXT = "Missing VAP at ACSI addr #8";
        private const ushort ERROR_ACSI_LINK = 1094;
        private const string ERROR_ACSI_LINK_TEXT = "Error ACSI link with VAP";
        private const ushort ERROR_ECI_RST = 1095;
        private const string ERROR_ECI_RST_TEXT = "Error CIE status input RST";
        private const ushort ERROR_FRONTAL_RESET = 1096;
        private const string ERROR_FRONTAL_RESET_TEXT = "Error unexpected frontal reset";
        private const ushort ERROR_ETX_RESET = 1097;
        private const string ERROR_ETX_RESET_TEXT = "Error unexpected ETX reset";
        private const ushort ERROR_SERIAL_CHIP_RESET = 1098;
        private const string ERROR_SERIAL_CHIP_RESET_TEXT = "Error serial controller unexpected reset";
        private const ushort ERROR_SERIAL_CHIP_NOT_WORKING = 1099;
        private const string ERROR_SERIAL_CHIP_NOT_WORKING_TEXT = "Error serial controller not working";
        private const ushort ERROR_FLEXNET_LINK = 1100;
        private const string ERROR_FLEXNET_LINK_TEXT = "Error flexnet link";
        private const ushort ERROR_INIT_GPC = 1101;
        private const string ERROR_INIT_GPC_TEXT = "Error GPC component init";
        private const ushort ERROR_INIT_SPI_CS = 1102;
        private const string ERROR_INIT_SPI_CS_TEXT = "Error SPI_CS component init";
        private const ushort ERROR_INIT_ADAU = 1103;
        private const string ERROR_INIT_ADAU_TEXT = "Error ADAU component init";
        private const ushort ERROR_INIT_ADS7830 = 1104;
        private const string ERROR_INIT_ADS7830_TEXT = "Error ADS7830 init";
        private const ushort ERROR_INIT_CM2 = 1105;
        private const string ERROR_INIT_CM2_TEXT = "Error CM2 component init";
        private const ushort ERROR_INIT_SERIAL = 1106;
        private const string ERROR_INIT_SERIAL_TEXT = "Error serial-485 component init";
        private const ushort ERROR_INIT_I2C_FR_INTERCOM = 1107;
        private const string ERROR_INIT_I2C_FR_INTERCOM_TEXT = "Error intercom protocol Init (FR-ETX I2C)";
        private const ushort ERROR_INIT_LED_BLINKER = 1108;
        private const string ERROR_INIT_LED_BLINKER_TEXT = "Error led-blinker component init";
        private const ushort ERROR_INIT_ZONE_MANAGER = 1109;
        private const string ERROR_INIT_ZONE_MANAGER_TEXT = "Error zone manager component init";
        private const ushort ERROR_INIT_NNWK = 1110;
        private const string ERROR_INIT_NNWK_TEXT = "Error NNWK protocol init";
        private const ushort ERROR_INIT_PARAMETERS_LOAD = 1111;
        private const string ERROR_INIT_PARAMETERS_LOAD_TEXT = "Error device parameters load";
        private const ushort ERROR_INIT_I2C_MANAGER = 1112;
        private const string ERROR_INIT_I2C_MANAGER_TEXT = "Error I2C manager init";
        private const ushort ERROR_EEPROM_MAC_DOESNT_MATCH = 1113;
        private const string ERROR_EEPROM_MAC_DOESNT_MATCH_TEXT = "Error MAC addr mismatch";
        private const ushort ERROR_ZONE_PARAMETERS_LOAD = 1114;
        private const string ERROR_ZONE_PARAMETERS_LOAD_TEXT = "Error zone manager parameters load";
        private const ushort ERROR_EVAC_MESSAGE_FAILURE = 1115;
        private const string ERROR_EVAC_MESSAGE_FAILURE_TEXT = "Error EVAC message failure";
        private const ushort ERROR_ALERT_MESSAGE_FAILURE = 1116;
        private const string ERROR_ALERT_MESSAGE_FAILURE_TEXT = "Error ALERT message failure";
        private const ushort ERROR_POWER_SUPPLY_1_MEASUREMENT = 1117;
        private const string ERROR_POWER_SUPPLY_1_MEASUREMENT_TEXT = "Error measurement power supply 1";
        private const ushort ERROR_POWER_SUPPLY_2_MEASUREMENT = 1118;
        private const string ERROR_POWER_SUPPLY_2_MEASUREMENT_TEXT = "Error measurement power supply 2";
        private const ushort ERROR_REMOTE_ECI_PATH_FAILURE = 1119;
        private const string ERROR_REMOTE_ECI_PATH_FAILURE_TEXT = "Remote ECI path failure";
        private const ushort ERROR_SWITCH_MCU_LINK = 1120;
        private const string ERROR_SWITCH_MCU_LINK_TEXT = "Error switch link with MCU";
        private const ushort ERROR_SWITCH_DSP_LINK = 1121;
        private const string ERROR_SWITCH_DSP_LINK_TEXT = "Error switch link with CM2";
        private const ushort ERROR_NETWORK_BACKUP_ACTIVE = 1122;
        private const string ERROR_NETWORK_BACKUP_ACTIVE_TEXT = "Error network backup link active";
        private const ushort ERROR_ISL_VERSION_DETECTION = 1123;
        private const string ERROR_ISL_VERSION_DETECTION_TEXT = "Error detecting ISL version";
        private const ushort ERROR_LOADING_EVENT_CONFIG = 1124;
        private const string ERROR_LOADING_EVENT_CONFIG_TEXT = "Error loading Events config";
        private const ushort ERROR_LOADING_ACSI_CONFIG = 1125;
        private const string ERROR_LOADING_ACSI_CONFIG_TEXT = "Error loading ACSI config";
        private const ushort ERROR_LOADING_FLEXNET_CONFIG = 1126;
        private const string ERROR_LOADING_FLEXNET_CONFIG_TEXT = "Error loading Flexnet config";
        private const ushort ERROR_LOADING_ZM_EXTRA_INFO = 1127;
        private const string ERROR_LOADING_ZM_EXTRA_INFO_TEXT = "Error loading Zone Manager extended info";
        private const ushort ERROR_EVAC_MESSAGE_CSUM_MISSING = 1128;
        private const string ERROR_EVAC_MESSAGE_CSUM_MISSING_TEXT = "Error EVAC message checksum is missing";
        private const ushort ERROR_ALERT_MESSAGE_CSUM_MISSING = 1129;
        private const string ERROR_ALERT_MESSAGE_CSUM_MISSING_TEXT = "Error ALERT message checksum is missing";
        /// <summary>
        /// Amp protection on channel n is 1129 + n (1130..1137), and remote EMIC failure on device
        /// n is 1137 + n (1138..1145).
        /// </summary>
        private const ushort ERROR_PROT_AMP_CH_1 = 1130;
        private const string ERROR_PROT_AMP_CH_1_TXT = "Error Prot Amp on Ch #1";
        private const ushort ERROR_PROT_AMP_CH_2 = 1131;
        private const string ERROR_PROT_AMP_CH_2_TXT = "Error Prot Amp on Ch #2";
        private const ushort ERROR_PROT_AMP_CH_3 = 1132;
        private const string ERROR_PROT_AMP_CH_3_TXT = "Error Prot Amp on Ch #3";
        private const ushort ERROR_PROT_AMP_CH_4 = 1133;
        private const string ERROR_PROT_AMP_CH_4_TXT = "Error Prot Amp on Ch #4";
        private const ushort ERROR_PROT_AMP_CH_5 = 1134;
        private const string ERROR_PROT_AMP_CH_5_TXT = "Error Prot Amp on Ch #5";
        private const ushort ERROR_PROT_AMP_CH_6 = 1135;
        private const string ERROR_PROT_AMP_CH_6_TXT = "Error Prot Amp on Ch #6";
        private const ushort ERROR_PROT_AMP_CH_7 = 1136;
        private const string ERROR_PROT_AMP_CH_7_TXT = "Error Prot Amp on Ch #7";
        private const ushort ERROR_PROT_AMP_CH_8 = 1137;
        private const string ERROR_PROT_AMP_CH_8_TXT = "Error Prot Amp on Ch #8";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_1 = 1138;
        private const string ERROR_REMOTE_EMIC_FAILURE_1_TXT = "Error Remote EMIC Failure on dev #1";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_2 = 1139;
        private const string ERROR_REMOTE_EMIC_FAILURE_2_TXT = "Error Remote EMIC Failure on dev #2";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_3 = 1140;
        private const string ERROR_REMOTE_EMIC_FAILURE_3_TXT = "Error Remote EMIC Failure on dev #3";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_4 = 1141;
        private const string ERROR_REMOTE_EMIC_FAILURE_4_TXT = "Error Remote EMIC Failure on dev #4";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_5 = 1142;
        private const string ERROR_REMOTE_EMIC_FAILURE_5_TXT = "Error Remote EMIC Failure on dev #5";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_6 = 1143;
        private const string ERROR_REMOTE_EMIC_FAILURE_6_TXT = "Error Remote EMIC Failure on dev #6";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_7 = 1144;
        private const string ERROR_REMOTE_EMIC_FAILURE_7_TXT = "Error Remote EMIC Failure on dev #7";
        private const ushort ERROR_REMOTE_EMIC_FAILURE_8 = 1145;
        private const string ERROR_REMOTE_EMIC_FAILURE_8_TXT = "Error Remote EMIC Failure on dev #8";

        /// <summary>
        /// 1162 follows directly after the class A backup run 1154..1161, so 1146..1161 are filled
        /// by the undetermined-line and class A runs even though those are declared later.
        /// </summary>
        private const ushort ERROR_SYS_FLT_FLEXNET_DEVICE = 1162;
        private const string ERROR_SYS_FLEXNET_DEVICE_TEXT = "Error System fault on flexnet device";

        private const ushort ERROR_ADAU_EQ_PARAMETER_LOAD = 1163;
        private const string ERROR_ADAU_COEF_EQ_LOAD_TEXT = "Error loading Adau Eq parameters";

        private const ushort ERROR_GROUPS_CONFIGURATION_LOST = 1164;
        private const string ERROR_GROUPS_CONFIGURATION_LOST_TEXT = "Error Groups Config Lost";
        private const ushort ERROR_INIT_GROUP_CONFIGURATION = 1165;
        private const string ERROR_INIT_GROUP_CONFIGURATION_TEXT = "Error Groups Init";

        private const ushort ERROR_PHY_ETHERNET = 1166;
        private const string ERROR_PHY_ETHERNET_TEXT = "Error Ethernet Hardware";
        private const ushort ERROR_RUNTIME_ETHERNET = 1167;
        private const string ERROR_RUNTIME_ETHERNET_TEXT = "Error Ethernet Runtime";

        private const ushort ERROR_AES_MODULE_CRITICAL = 1168;
        private const string ERROR_AES_MODULE_CRITICAL_TEXT = "Error AES Module Critical";
        private const ushort ERROR_AES_MODULE_RUNTIME = 1169;
        private const string ERROR_AES_MODULE_RUNTIME_TEXT = "Error AES Module Runtime";

        private const ushort ERROR_ANY_MASTER_BACKUP = 1170;
        private const string ERROR_ANY_MASTER_BACKUP_TXT = "Error Local Master Backup";

        private const ushort ERROR_SYS_MASTER_BACKUP = 1171;
        private const string ERROR_SYS_MASTER_BACKUP_TXT = "Error System Master Backup";

        private const ushort ERROR_FLASH_MEMORY = 1172;
        private const string ERROR_FLASH_MEMORY_TXT = "Error Flash Memory";

        private const ushort ERROR_LOADING_KERNEL_PARAMETERS = 1173;
        private const string ERROR_LOADING_KERNEL_PARAMETERS_TXT = "Error Loading Kernel Parameters";

        private const ushort ERROR_SAFE_MODE_ACTIVE = 1174;
        private const string ERROR_SAFE_MODE_ACTIVE_TXT = "Load Configuration Error. Safe mode active.";

        private const ushort ERROR_CONTROLLER_SWITCHED_TO_BACKUP = 1175;
        private const string ERROR_CONTROLLER_SWITCHED_TO_BACKUP_TXT = "Main Controller error. Backup Controller Active.";

        private const ushort ERROR_NETWORK_BACKUP_LINK = 1176;
        private const string ERROR_NETWORK_BACKUP_LINK_TXT = "Error network backup link not working.";

        private const ushort ERROR_EMG_POWER_CHARGER = 1177;
        private const string ERROR_EMG_POWER_CHARGER_TEXT = "Error EMG power supply (charger)";

        private const ushort ERROR_EOL_FAILURE_1_A = 1178;
        private const ushort ERROR_EOL_FAILURE_2_A = 1179;
        private const ushort ERROR_EOL_FAILURE_3_A = 1180;
        private const ushort ERROR_EOL_FAILURE_4_A = 1181;
        private const ushort ERROR_EOL_FAILURE_5_A = 1182;
        private const ushort ERROR_EOL_FAILURE_6_A = 1183;
        private const ushort ERROR_EOL_FAILURE_7_A = 1184;
        private const ushort ERROR_EOL_FAILURE_8_A = 1185;

        private const string ERROR_EOL_FAILURE_1_A_TEXT = "Error on Line #1A";
        private const string ERROR_EOL_FAILURE_2_A_TEXT = "Error on Line #2A";
        private const string ERROR_EOL_FAILURE_3_A_TEXT = "Error on Line #3A";
        private const string ERROR_EOL_FAILURE_4_A_TEXT = "Error on Line #4A";
        private const string ERROR_EOL_FAILURE_5_A_TEXT = "Error on Line #5A";
        private const string ERROR_EOL_FAILURE_6_A_TEXT = "Error on Line #6A";
        private const string ERROR_EOL_FAILURE_7_A_TEXT = "Error on Line #7A";
        private const string ERROR_EOL_FAILURE_8_A_TEXT = "Error on Line #8A";

        private const ushort ERROR_EOL_FAILURE_1_B = 1186;
        private const ushort ERROR_EOL_FAILURE_2_B = 1187;
        private const ushort ERROR_EOL_FAILURE_3_B = 1188;
        private const ushort ERROR_EOL_FAILURE_4_B = 1189;
        private const ushort ERROR_EOL_FAILURE_5_B = 1190;
        private const ushort ERROR_EOL_FAILURE_6_B = 1191;
        private const ushort ERROR_EOL_FAILURE_7_B = 1192;
        private const ushort ERROR_EOL_FAILURE_8_B = 1193;
        private const string ERROR_EOL_FAILURE_1_B_TEXT = "Error on Line #1B";
        private const string ERROR_EOL_FAILURE_2_B_TEXT = "Error on Line #2B";
        private const string ERROR_EOL_FAILURE_3_B_TEXT = "Error on Line #3B";
        private const string ERROR_EOL_FAILURE_4_B_TEXT = "Error on Line #4B";
        private const string ERROR_EOL_FAILURE_5_B_TEXT = "Error on Line #5B";
        private const string ERROR_EOL_FAILURE_6_B_TEXT = "Error on Line #6B";
        private const string ERROR_EOL_FAILURE_7_B_TEXT = "Error on Line #7B";
        private const string ERROR_EOL_FAILURE_8_B_TEXT = "Error on Line #8B";

        private const ushort ERROR_OPENC_LINE_1 = 1214;
        private const ushort ERROR_OPENC_LINE_2 = 1215;
        private const ushort ERROR_OPENC_LINE_3 = 1216;
        private const ushort ERROR_OPENC_LINE_4 = 1217;
        private const ushort ERROR_OPENC_LINE_5 = 1218;
        private const ushort ERROR_OPENC_LINE_6 = 1219;
        private const ushort ERROR_OPENC_LINE_7 = 1220;
        private const ushort ERROR_OPENC_LINE_8 = 1221;

        private const string ERROR_OPENC_LINE_1_TEXT = "Error open circuit on Line #1";
        private const string ERROR_OPENC_LINE_2_TEXT = "Error open circuit on Line #2";
        private const string ERROR_OPENC_LINE_3_TEXT = "Error open circuit on Line #3";
        private const string ERROR_OPENC_LINE_4_TEXT = "Error open circuit on Line #4";
        private const string ERROR_OPENC_LINE_5_TEXT = "Error open circuit on Line #5";
        private const string ERROR_OPENC_LINE_6_TEXT = "Error open circuit on Line #6";
        private const string ERROR_OPENC_LINE_7_TEXT = "Error open circuit on Line #7";
        private const string ERROR_OPENC_LINE_8_TEXT = "Error open circuit on Line #8";

        private const ushort ERROR_SHORTC_LINE_1 = 1222;
        private const ushort ERROR_SHORTC_LINE_2 = 1223;
        private const ushort ERROR_SHORTC_LINE_3 = 1224;
        private const ushort ERROR_SHORTC_LINE_4 = 1225;
        private const ushort ERROR_SHORTC_LINE_5 = 1226;
        private const ushort ERROR_SHORTC_LINE_6 = 1227;
        private const ushort ERROR_SHORTC_LINE_7 = 1228;
        private const ushort ERROR_SHORTC_LINE_8 = 1229;

        private const string ERROR_SHORTC_LINE_1_TEXT = "Error short circuit on Line #1";
        private const string ERROR_SHORTC_LINE_2_TEXT = "Error short circuit on Line #2";
        private const string ERROR_SHORTC_LINE_3_TEXT = "Error short circuit on Line #3";
        private const string ERROR_SHORTC_LINE_4_TEXT = "Error short circuit on Line #4";
        private const string ERROR_SHORTC_LINE_5_TEXT = "Error short circuit on Line #5";
        private const string ERROR_SHORTC_LINE_6_TEXT = "Error short circuit on Line #6";
        private const string ERROR_SHORTC_LINE_7_TEXT = "Error short circuit on Line #7";
        private const string ERROR_SHORTC_LINE_8_TEXT = "Error short circuit on Line #8";

        private const ushort ERROR_INVALID_MEAS_LINE_1 = 1230;
        private const ushort ERROR_INVALID_MEAS_LINE_2 = 1231;
        private const ushort ERROR_INVALID_MEAS_LINE_3 = 1232;
        private const ushort ERROR_INVALID_MEAS_LINE_4 = 1233;
        private const ushort ERROR_INVALID_MEAS_LINE_5 = 1234;
        private const ushort ERROR_INVALID_MEAS_LINE_6 = 1235;
        private const ushort ERROR_INVALID_MEAS_LINE_7 = 1236;
        private const ushort ERROR_INVALID_MEAS_LINE_8 = 1237;

        private const string ERROR_INVALID_MEAS_LINE_1_TEXT = "Error invalid measurements on Line #1";
        private const string ERROR_INVALID_MEAS_LINE_2_TEXT = "Error invalid measurements on Line #2";
        private const string ERROR_INVALID_MEAS_LINE_3_TEXT = "Error invalid measurements on Line #3";
        private const string ERROR_INVALID_MEAS_LINE_4_TEXT = "Error invalid measurements on Line #4";
        private const string ERROR_INVALID_MEAS_LINE_5_TEXT = "Error invalid measurements on Line #5";
        private const string ERROR_INVALID_MEAS_LINE_6_TEXT = "Error invalid measurements on Line #6";
        private const string ERROR_INVALID_MEAS_LINE_7_TEXT = "Error invalid measurements on Line #7";
        private const string ERROR_INVALID_MEAS_LINE_8_TEXT = "Error invalid measurements on Line #8";

        /// <summary>
        /// Branch runs continue in steps of eight: open circuit nA 1237 + n, nB 1245 + n, short
        /// circuit nA 1253 + n and nB 1261 + n, ending at 1269. Nothing is declared from 1270 to
        /// 1285; invalid calibration resumes at 1286.
        /// </summary>
        private const ushort ERROR_OPENC_LINE_1_A = 1238;
        private const ushort ERROR_OPENC_LINE_2_A = 1239;
        private const ushort ERROR_OPENC_LINE_3_A = 1240;
        private const ushort ERROR_OPENC_LINE_4_A = 1241;
        private const ushort ERROR_OPENC_LINE_5_A = 1242;
        private const ushort ERROR_OPENC_LINE_6_A = 1243;
        private const ushort ERROR_OPENC_LINE_7_A = 1244;
        private const ushort ERROR_OPENC_LINE_8_A = 1245;

        private const string ERROR_OPENC_LINE_1_A_TEXT = "Error open circuit on Line #1A";
        private const string ERROR_OPENC_LINE_2_A_TEXT = "Error open circuit on Line #2A";
        private const string ERROR_OPENC_LINE_3_A_TEXT = "Error open circuit on Line #3A";
        private const string ERROR_OPENC_LINE_4_A_TEXT = "Error open circuit on Line #4A";
        private const string ERROR_OPENC_LINE_5_A_TEXT = "Error open circuit on Line #5A";
        private const string ERROR_OPENC_LINE_6_A_TEXT = "Error open circuit on Line #6A";
        private const string ERROR_OPENC_LINE_7_A_TEXT = "Error open circuit on Line #7A";

        private const string ERROR_OPENC_LINE_8_A_TEXT = "Error open circuit on Line #8A";

        private const ushort ERROR_OPENC_LINE_1_B = 1246;
        private const ushort ERROR_OPENC_LINE_2_B = 1247;
        private const ushort ERROR_OPENC_LINE_3_B = 1248;
        private const ushort ERROR_OPENC_LINE_4_B = 1249;
        private const ushort ERROR_OPENC_LINE_5_B = 1250;
        private const ushort ERROR_OPENC_LINE_6_B = 1251;
        private const ushort ERROR_OPENC_LINE_7_B = 1252;
        private const ushort ERROR_OPENC_LINE_8_B = 1253;

        private const string ERROR_OPENC_LINE_1_B_TEXT = "Error open circuit on Line #1B";
        private const string ERROR_OPENC_LINE_2_B_TEXT = "Error open circuit on Line #2B";
        private const string ERROR_OPENC_LINE_3_B_TEXT = "Error open circuit on Line #3B";
        private const string ERROR_OPENC_LINE_4_B_TEXT = "Error open circuit on Line #4B";
        private const string ERROR_OPENC_LINE_5_B_TEXT = "Error open circuit on Line #5B";
        private const string ERROR_OPENC_LINE_6_B_TEXT = "Error open circuit on Line #6B";
        private const string ERROR_OPENC_LINE_7_B_TEXT = "Error open circuit on Line #7B";

        private const string ERROR_OPENC_LINE_8_B_TEXT = "Error open circuit on Line #8B";

        private const ushort ERROR_SHORTC_LINE_1_A = 1254;
        private const ushort ERROR_SHORTC_LINE_2_A = 1255;
        private const ushort ERROR_SHORTC_LINE_3_A = 1256;
        private const ushort ERROR_SHORTC_LINE_4_A = 1257;
        private const ushort ERROR_SHORTC_LINE_5_A = 1258;
        private const ushort ERROR_SHORTC_LINE_6_A = 1259;
        private const ushort ERROR_SHORTC_LINE_7_A = 1260;
        private const ushort ERROR_SHORTC_LINE_8_A = 1261;

        private const string ERROR_SHORTC_LINE_1_A_TEXT = "Error short circuit on Line #1A";
        private const string ERROR_SHORTC_LINE_2_A_TEXT = "Error short circuit on Line #2A";
        private const string ERROR_SHORTC_LINE_3_A_TEXT = "Error short circuit on Line #3A";
        private const string ERROR_SHORTC_LINE_4_A_TEXT = "Error short circuit on Line #4A";
        private const string ERROR_SHORTC_LINE_5_A_TEXT = "Error short circuit on Line #5A";
        private const string ERROR_SHORTC_LINE_6_A_TEXT = "Error short circuit on Line #6A";
        private const string ERROR_SHORTC_LINE_7_A_TEXT = "Error short circuit on Line #7A";

        private const string ERROR_SHORTC_LINE_8_A_TEXT = "Error short circuit on Line #8A";

        private const ushort ERROR_SHORTC_LINE_1_B = 1262;
        private const ushort ERROR_SHORTC_LINE_2_B = 1263;
        private const ushort ERROR_SHORTC_LINE_3_B = 1264;
        private const ushort ERROR_SHORTC_LINE_4_B = 1265;
        private const ushort ERROR_SHORTC_LINE_5_B = 1266;
        private const ushort ERROR_SHORTC_LINE_6_B = 1267;
        private const ushort ERROR_SHORTC_LINE_7_B = 1268;
        private const ushort ERROR_SHORTC_LINE_8_B = 1269;

        private const string ERROR_SHORTC_LINE_1_B_TEXT = "Error short circuit on Line #1B";
        private const string ERROR_SHORTC_LINE_2_B_TEXT = "Error short circuit on Line #2B";
        private const string ERROR_SHORTC_LINE_3_B_TEXT = "Error short circuit on Line #3B";
        private const string ERROR_SHORTC_LINE_4_B_TEXT = "Error short circuit on Line #4B";
        private const string ERROR_SHORTC_LINE_5_B_TEXT = "Error short circuit on Line #5B";
        private const string ERROR_SHORTC_LINE_6_B_TEXT = "Error short circuit on Line #6B";
        private const string ERROR_SHORTC_LINE_7_B_TEXT = "Error short circuit on Line #7B";

        private const string ERROR_SHORTC_LINE_8_B_TEXT = "Error short circuit on Line #8B";

        /// <summary>
        /// Invalid calibration on line n is 1285 + n (1286..1293), after which single codes
        /// 1294..1300 cover power supplies, audio links, the AES module and VLAN configuration.
        /// </summary>
        private const ushort ERROR_INVALID_CALIBRATION_LINE_1 = 1286;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_2 = 1287;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_3 = 1288;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_4 = 1289;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_5 = 1290;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_6 = 1291;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_7 = 1292;
        private const ushort ERROR_INVALID_CALIBRATION_LINE_8 = 1293;

        private const string ERROR_INVALID_CALIBRATION_LINE_1_TEXT = "Error invalid calibration on Line #1";
        private const string ERROR_INVALID_CALIBRATION_LINE_2_TEXT = "Error invalid calibration on Line #2";
        private const string ERROR_INVALID_CALIBRATION_LINE_3_TEXT = "Error invalid calibration on Line #3";
        private const string ERROR_INVALID_CALIBRATION_LINE_4_TEXT = "Error invalid calibration on Line #4";
        private const string ERROR_INVALID_CALIBRATION_LINE_5_TEXT = "Error invalid calibration on Line #5";
        private const string ERROR_INVALID_CALIBRATION_LINE_6_TEXT = "Error invalid calibration on Line #6";
        private const string ERROR_INVALID_CALIBRATION_LINE_7_TEXT = "Error invalid calibration on Line #7";

        private const string ERROR_INVALID_CALIBRATION_LINE_8_TEXT = "Error invalid calibration on Line #8";
        private const ushort ERROR_AC_POWER_NOT_WORKING = 1294;
        private const string ERROR_AC_POWER_NOT_WORKING_TEXT = "Error AC power supply doesn´t work";
        private const ushort ERROR_DC_POWER_NOT_WORKING = 1295;
        private const string ERROR_DC_POWER_NOT_WORKING_TEXT = "Error DC power supply doesn't work";
        private const ushort ERROR_RX_AUDIO_LINK = 1296;
        private const string ERROR_RX_AUDIO_LINK_TEXT = "Error Rx audio link";
        private const ushort ERROR_TX_AUDIO_LINK = 1297;
        private const string ERROR_TX_AUDIO_LINK_TEXT = "Error Tx audio link";
        private const ushort ERROR_AES_MODULE_NOT_FOUND = 1298;
        private const string ERROR_AES_MODULE_NOT_FOUND_TEXT = "Error AES module not found";
        private const ushort ERROR_AES_MODULE_INCOMPATIBLE = 1299;
        private const string ERROR_AES_MODULE_INCOMPATIBLE_TEXT = "Error AES module incompatibility";
        private const ushort ERROR_INVALID_VLAN_CONFIG = 1300;
        private const string ERROR_INVALID_VLAN_CONFIG_TEXT = "Error invalid VLAN configuration";

        /// <summary>
        /// Undetermined error on line n is 1145 + n and class A backup on line n is 1153 + n; both
        /// runs are numbered below the line runs declared before them.
        /// </summary>
        private const ushort ERROR_UNDETERMINED_LINE_1 = 1146;
        private const ushort ERROR_UNDETERMINED_LINE_2 = 1147;
        private const ushort ERROR_UNDETERMINED_LINE_3 = 1148;
        private const ushort ERROR_UNDETERMINED_LINE_4 = 1149;
        private const ushort ERROR_UNDETERMINED_LINE_5 = 1150;
        private const ushort ERROR_UNDETERMINED_LINE_6 = 1151;
        private const ushort ERROR_UNDETERMINED_LINE_7 = 1152;
        private const ushort ERROR_UNDETERMINED_LINE_8 = 1153;

        private const string ERROR_UNDETERMINED_LINE_1_TEXT = "Error undetermined on Line #1";
        private const string ERROR_UNDETERMINED_LINE_2_TEXT = "Error undetermined on Line #2";
        private const string ERROR_UNDETERMINED_LINE_3_TEXT = "Error undetermined on Line #3";
        private const string ERROR_UNDETERMINED_LINE_4_TEXT = "Error undetermined on Line #4";
        private const string ERROR_UNDETERMINED_LINE_5_TEXT = "Error undetermined on Line #5";
        private const string ERROR_UNDETERMINED_LINE_6_TEXT = "Error undetermined on Line #6";
        private const string ERROR_UNDETERMINED_LINE_7_TEXT = "Error undetermined on Line #7";

        private const string ERROR_UNDETERMINED_LINE_8_TEXT = "Error undetermined on Line #8";
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_1 = 1154;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_2 = 1155;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_3 = 1156;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_4 = 1157;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_5 = 1158;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_6 = 1159;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_7 = 1160;
        private const ushort ERROR_CLASS_A_BACKUP_ACTIVE_LINE_8 = 1161;

        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_1_TEXT = "Error Class A backup active on Line #1";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_2_TEXT = "Error Class A backup active on Line #2";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_3_TEXT = "Error Class A backup active on Line #3";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_4_TEXT = "Error Class A backup active on Line #4";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_5_TEXT = "Error Class A backup active on Line #5";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_6_TEXT = "Error Class A backup active on Line #6";
        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_7_TEXT = "Error Class A backup active on Line #7";

        private const string ERROR_CLASS_A_BACKUP_ACTIVE_LINE_8_TEXT = "Error Class A backup active on Line #8";

        /// <summary>
        /// 1201..1206 fill part of the gap between the end of the EOL B run (1193) and the start of
        /// open circuit (1214).
        /// </summary>
        private const ushort ERROR_I2C_FR_INTERCOM = 1201;
        private const string ERROR_I2C_FR_INTERCOM_TEXT = "Error intercom protocol (FR-ETX I2C)";
        private const ushort ERROR_SCK_UNICAST = 1202;
        private const string ERROR_SCK_UNICAST_TEXT = "Error socket unicast";
        private const ushort ERROR_SCK_BROADCAST = 1203;
        private const string ERROR_SCK_BROADCAST_TEXT = "Error socket broadcast";
        private const ushort ERROR_SD_FR_INVALID_FORMAT = 1204;
        private const string ERROR_SD_FR_INVALID_FORMAT_TEXT = "Error frontal SD invalid format";
        private const ushort ERROR_FRONTAL_FW_INCOMPATIBLE = 1205;
        private const string ERROR_FRONTAL_FW_INCOMPATIBLE_TEXT = "Error Frontal FW version incompatible";
        private const ushort ERROR_SD_ETX_INVALID_FORMAT = 1206;
        private const string ERROR_SD_ETX_INVALID_FORMAT_TEXT = "Error ETX SD invalid format";

        // entradas de usadas EVENT en nuevo log
        private const ushort EVENT_FIRST_ENTRY = 1301;

        /// <summary>
        /// Event entries run 1301..1349 and lie inside the numeric span of the error entries
        /// (1001..1537), so a test on ERROR_FIRST_ENTRY..ERROR_LAST_ENTRY alone also matches event
        /// codes; only the event bounds set them apart. Several ERROR_ names, 1310, 1311, 1312 and
        /// 1331..1334, belong to this event run by number.
        /// </summary>
        private const ushort EVENT_SYSTEM_BOOT = 1301;
        private const string EVENT_SYSTEM_BOOT_TEXT = "=== SYSTEM BOOT ===";
        private const ushort EVENT_ERRORS_RESET = 1302;
        private const string EVENT_ERRORS_RESET_TEXT = "=== ERRORS RESET ===";
        private const ushort EVENT_ERROR_LOG_CLEARED = 1303;
        private const string EVENT_ERROR_LOG_CLEARED_TEXT = "=== ERROR LOG CLEARED ===";
        private const ushort EVENT_TRY_RESET_FRONTAL = 1304;
        private const string EVENT_TRY_RESET_FRONTAL_TEXT = "Frontal RESET done";
        private const ushort EVENT_FOUND_MAIN_BOARD_V1 = 1305;
        private const string EVENT_FOUND_MAIN_BOARD_V1_TEXT = "Found main board version v1";
        private const ushort EVENT_FOUND_MAIN_BOARD_V2 = 1306;
        private const string EVENT_FOUND_MAIN_BOARD_V2_TEXT = "Found main board version v2";
        private const ushort EVENT_ACSI_POWER_TRY_REARM = 1307;
        private const string EVENT_ACSI_POWER_TRY_REARM_TEXT = "ACSI bus power fault, try rearm fuse";
        private const ushort EVENT_FOUND_ETX_V4 = 1308;
        private const string EVENT_FOUND_ETX_V4_TEXT = "Found ETX version v4";
        private const ushort EVENT_FOUND_ETX_V5 = 1309;
        private const string EVENT_FOUND_ETX_V5_TEXT = "Found ETX version v5";
        private const ushort ERROR_ON_FRONTAL_FW_UPDATE = 1310;
        private const string ERROR_ON_FRONTAL_FW_UPDATE_TEXT = "Error occurred in frontal FW update";
        private const ushort ERROR_ON_ETX_FW_UPDATE = 1311;
        private const string ERROR_ON_ETX_FW_UPDATE_TEXT = "Error occurred in ETX FW update";
        private const ushort ERROR_CM2_LINK_TRY_REBOOT = 1312;
        private const string ERROR_CM2_LINK_TRY_REBOOT_TEXT = "Error CM2 link: reboot done";
        private const ushort EVENT_DETECTED_ETX_FW_UPDATE = 1313;
        private const string EVENT_DETECTED_ETX_FW_UPDATE_TEXT = "Detected etx fw update";
        private const ushort EVENT_DETECTED_FRONT_FW_UPDATE = 1314;
        private const string EVENT_DETECTED_FRONT_FW_UPDATE_TEXT = "Detected front fw update";
        private const ushort EVENT_SYS_FACTORY_RESET = 1315;
        private const string EVENT_SYS_FACTORY_RESET_TEXT = "System Factory Reset done";
        private const ushort EVENT_FLEXNET_OPEN_SECOND_PORT = 1316;
        private const string EVENT_FLEXNET_OPEN_SECOND_PORT_TEXT = "Flexnet open port B on switch";
        private const ushort EVENT_FLEXNET_DISABLE_SECOND_PORT = 1317;
        private const string EVENT_FLEXNET_DISABLE_SECOND_PORT_TEXT = "Flexnet close port B, possible storm";
        private const ushort EVENT_SERIAL_SELF_TEST_SUCCESS = 1318;
        private const string EVENT_SERIAL_SELF_TEST_SUCCESS_TEXT = "Serial 485 self test OK";
        private const ushort EVENT_SERIAL_SELF_TEST_FAILURE = 1319;
        private const string EVENT_SERIAL_SELF_TEST_FAILURE_TEXT = "Serial 485 self test ERROR";
        private const ushort EVENT_TRY_RESET_FRONTAL_WHILE_PLAYING = 1320;
        private const string EVENT_TRY_RESET_FRONTAL_WHILE_PLAYING_TEXT = "Frontal RESET while PLAYING MSG";
        private const ushort EVENT_FOUND_ISLv45 = 1321;
        private const string EVENT_FOUND_ISLv45_TEXT = "Found ISLv45";
        private const ushort EVENT_FOUND_ISLv02 = 1322;
        private const string EVENT_FOUND_ISLv02_TEXT = "Found ISLv02";
        private const ushort EVENT_FAILURES_RESET = 1323;
        private const string EVENT_FAILURES_RESET_TEXT = "=== ALL FAILURES RESET ===";
        private const ushort EVENT_SD_ETX_FORMATTED = 1324;
        private const string EVENT_SD_ETX_FORMATTED_TEXT = "ETX SD card has been formatted";
        private const ushort EVENT_SD_FR_FORMATTED = 1325;
        private const string EVENT_SD_FR_FORMATTED_TEXT = "FR SD card has been formatted";
        private const ushort EVENT_TIME_WILL_BE_SET_REMOTE = 1326;
        private const string EVENT_TIME_WILL_BE_SET_REMOTE_TEXT = "Date and time will be updated(Remote)";
        private const ushort EVENT_TIME_HAS_BEEN_SET_REMOTE = 1327;
        private const string EVENT_TIME_HAS_BEEN_SET_REMOTE_TEXT = "Date and time has been updated(Remote)";
        private const ushort EVENT_TIME_WILL_BE_SET_FR = 1328;
        private const string EVENT_TIME_WILL_BE_SET_FR_TEXT = "Date and time will be updated(FR)";
        private const ushort EVENT_TIME_HAS_BEEN_SET_FR = 1329;
        private const string EVENT_TIME_HAS_BEEN_SET_FR_TEXT = "Date and time has been updated(FR)";
        private const ushort EVENT_DETECTED_ETX_FW_UPDATE_WITH_MODEL_CHANGE = 1330;
        private const string EVENT_DETECTED_ETX_FW_UPDATE_WITH_MODEL_CHANGE_TEXT = "Detected ETX FW update (model changed)";
        private const ushort ERROR_CM2_REBOOT_LINK_ERROR = 1331;
        private const string ERROR_CM2_REBOOT_LINK_ERROR_TEXT = "CM2 reboot done (Eth link error)";
        private const ushort ERROR_CM2_REBOOT_HMI_ERROR = 1332;
        private const string ERROR_CM2_REBOOT_HMI_ERROR_TEXT = "CM2 reboot done (HMI errors)";
        private const ushort ERROR_CM2_REBOOT_RUNTIME_ERROR = 1333;
        private const string ERROR_CM2_REBOOT_RUNTIME_ERROR_TEXT = "CM2 reboot done (runtime error)";
        private const ushort ERROR_CM2_REBOOT_FATAL_ERROR = 1334;
        private const string ERROR_CM2_REBOOT_FATAL_ERROR_TEXT = "CM2 reboot done (fatal error)";
        /// <summary>
        /// From here event codes are declared int rather than ushort. A ushort compared with them
        /// widens to int, and a switch on a ushort still accepts them as case labels, because each
        /// constant fits the ushort range.
        /// </summary>
        private const int EVENT_DATETIME_LOST = 1335;
        private const string EVENT_DATETIME_LOST_TEXT = "Date time lost";
        private const int EVENT_SERIAL_NUMBER_CHANGED = 1336;
        private const string EVENT_SERIAL_NUMBER_CHANGED_TEXT = "Serial number changed";
        private const int EVENT_NETWORK_CONFIG_CHANGED = 1337;
        private const string EVENT_NETWORK_CONFIG_CHANGED_TEXT = "Network config changed";

        /// <summary>
        /// Firmware updated to v01..v09 take 1337 + n, giving 1338..1346, one code per version.
        /// </summary>
        private const int EVENT_FIRMWARE_UPDATED_TO_v01 = 1338;
        private const string EVENT_FIRMWARE_UPDATED_TO_v01_TEXT = "Firmware updated to v01";

        private const int EVENT_FIRMWARE_UPDATED_TO_v02 = 1339;
        private const string EVENT_FIRMWARE_UPDATED_TO_v02_TEXT = "Firmware updated to v02";

        private const int EVENT_FIRMWARE_UPDATED_TO_v03 = 1340;
        private const string EVENT_FIRMWARE_UPDATED_TO_v03_TEXT = "Firmware updated to v03";

        private const int EVENT_FIRMWARE_UPDATED_TO_v04 = 1341;
        private const string EVENT_FIRMWARE_UPDATED_TO_v04_TEXT = "Firmware updated to v04";

        private const int EVENT_FIRMWARE_UPDATED_TO_v05 = 1342;
        private const string EVENT_FIRMWARE_UPDATED_TO_v05_TEXT = "Firmware updated to v05";

        private const int EVENT_FIRMWARE_UPDATED_TO_v06 = 1343;
        private const string EVENT_FIRMWARE_UPDATED_TO_v06_TEXT = "Firmware updated to v06";

        private const int EVENT_FIRMWARE_UPDATED_TO_v07 = 1344;
        private const string EVENT_FIRMWARE_UPDATED_TO_v07_TEXT = "Firmware updated to v07";

        private const int EVENT_FIRMWARE_UPDATED_TO_v08 = 1345;
        private const string EVENT_FIRMWARE_UPDATED_TO_v08_TEXT = "Firmware updated to v08";

        private const int EVENT_FIRMWARE_UPDATED_TO_v09 = 1346;
        private const string EVENT_FIRMWARE_UPDATED_TO_v09_TEXT = "Firmware updated to v09";

        private const int EVENT_FLASH_MEM_INIT_WARNING = 1347;
        private const string EVENT_FLASH_MEM_INIT_WARNING_TEXT = "Flash memory boot warning";

        private const int EVENT_AES_MODULE_REBOOT_ENET_ERROR = 1348;
        private const string EVENT_AES_MODULE_REBOOT_ENET_ERROR_TEXT = "AES Module reboot done";

        private const int EVENT_SWITCH_PORT_RECOVERY_DONE = 1349;
        private const string EVENT_SWITCH_PORT_RECOVERY_DONE_TEXT = "Ethernet switch port recovery done";

        /// <summary>
        /// EVENT_LAST_ENTRY, 1349, is the switch port recovery; no code is declared from 1350 to
        /// 1369, before the ACSI per-device runs begin at 1370.
        /// </summary>
        private const ushort EVENT_LAST_ENTRY = 1349;

        /// <summary>
        /// The ACSI per-device runs are 32 codes each, one per ACSI2 slave: MIC for device n is
        /// 1369 + n (1370..1401), LINK 1401 + n (1402..1433), LOCAL_FLT 1433 + n (1434..1465). The
        /// shared {0} text takes the device number, so device 12's MIC error is 1381 and reads
        /// "ACSI device #12 local-MIC Error".
        /// </summary>
        private const ushort ERROR_ACSI_DEV_1_MIC = 1370;
        private const ushort ERROR_ACSI_DEV_2_MIC = 1371;
        private const ushort ERROR_ACSI_DEV_3_MIC = 1372;
        private const ushort ERROR_ACSI_DEV_4_MIC = 1373;
        private const ushort ERROR_ACSI_DEV_5_MIC = 1374;
        private const ushort ERROR_ACSI_DEV_6_MIC = 1375;
        private const ushort ERROR_ACSI_DEV_7_MIC = 1376;
        private const ushort ERROR_ACSI_DEV_8_MIC = 1377;
        private const ushort ERROR_ACSI_DEV_9_MIC = 1378;
        private const ushort ERROR_ACSI_DEV_10_MIC = 1379;
        private const ushort ERROR_ACSI_DEV_11_MIC = 1380;
        private const ushort ERROR_ACSI_DEV_12_MIC = 1381;
        private const ushort ERROR_ACSI_DEV_13_MIC = 1382;
        private const ushort ERROR_ACSI_DEV_14_MIC = 1383;
        private const ushort ERROR_ACSI_DEV_15_MIC = 1384;
        private const ushort ERROR_ACSI_DEV_16_MIC = 1385;
        private const ushort ERROR_ACSI_DEV_17_MIC = 1386;
        private const ushort ERROR_ACSI_DEV_18_MIC = 1387;
        private const ushort ERROR_ACSI_DEV_19_MIC = 1388;
        private const ushort ERROR_ACSI_DEV_20_MIC = 1389;
        private const ushort ERROR_ACSI_DEV_21_MIC = 1390;
        private const ushort ERROR_ACSI_DEV_22_MIC = 1391;
        private const ushort ERROR_ACSI_DEV_23_MIC = 1392;
        private const ushort ERROR_ACSI_DEV_24_MIC = 1393;
        private const ushort ERROR_ACSI_DEV_25_MIC = 1394;
        private const ushort ERROR_ACSI_DEV_26_MIC = 1395;
        private const ushort ERROR_ACSI_DEV_27_MIC = 1396;
        private const ushort ERROR_ACSI_DEV_28_MIC = 1397;
        private const ushort ERROR_ACSI_DEV_29_MIC = 1398;
        private const ushort ERROR_ACSI_DEV_30_MIC = 1399;
        private const ushort ERROR_ACSI_DEV_31_MIC = 1400;
        private const ushort ERROR_ACSI_DEV_32_MIC = 1401;

        private const string ERROR_ACSI_DEV_X_MIC_TEXT = "ACSI device #{0} local-MIC Error";

        private const ushort ERROR_ACSI_DEV_1_LINK = 1402;
        private const ushort ERROR_ACSI_DEV_2_LINK = 1403;
        private const ushort ERROR_ACSI_DEV_3_LINK = 1404;
        private const ushort ERROR_ACSI_DEV_4_LINK = 1405;
        private const ushort ERROR_ACSI_DEV_5_LINK = 1406;
        private const ushort ERROR_ACSI_DEV_6_LINK = 1407;
        private const ushort ERROR_ACSI_DEV_7_LINK = 1408;
        private const ushort ERROR_ACSI_DEV_8_LINK = 1409;
        private const ushort ERROR_ACSI_DEV_9_LINK = 1410;
        private const ushort ERROR_ACSI_DEV_10_LINK = 1411;
        private const ushort ERROR_ACSI_DEV_11_LINK = 1412;
        private const ushort ERROR_ACSI_DEV_12_LINK = 1413;
        private const ushort ERROR_ACSI_DEV_13_LINK = 1414;
        private const ushort ERROR_ACSI_DEV_14_LINK = 1415;
        private const ushort ERROR_ACSI_DEV_15_LINK = 1416;
        private const ushort ERROR_ACSI_DEV_16_LINK = 1417;
        private const ushort ERROR_ACSI_DEV_17_LINK = 1418;
        private const ushort ERROR_ACSI_DEV_18_LINK = 1419;
        private const ushort ERROR_ACSI_DEV_19_LINK = 1420;
        private const ushort ERROR_ACSI_DEV_20_LINK = 1421;
        private const ushort ERROR_ACSI_DEV_21_LINK = 1422;
        private const ushort ERROR_ACSI_DEV_22_LINK = 1423;
        private const ushort ERROR_ACSI_DEV_23_LINK = 1424;
        private const ushort ERROR_ACSI_DEV_24_LINK = 1425;
        private const ushort ERROR_ACSI_DEV_25_LINK = 1426;
        private const ushort ERROR_ACSI_DEV_26_LINK = 1427;
        private const ushort ERROR_ACSI_DEV_27_LINK = 1428;
        private const ushort ERROR_ACSI_DEV_28_LINK = 1429;
        private const ushort ERROR_ACSI_DEV_29_LINK = 1430;
        private const ushort ERROR_ACSI_DEV_30_LINK = 1431;
        private const ushort ERROR_ACSI_DEV_31_LINK = 1432;
        private const ushort ERROR_ACSI_DEV_32_LINK = 1433;
        private const string ERROR_ACSI_DEV_X_LINK_TEXT = "ACSI device #{0} Link Error";

        private const ushort ERROR_ACSI_DEV_1_LOCAL_FLT = 1434;
        private const ushort ERROR_ACSI_DEV_2_LOCAL_FLT = 1435;
        private const ushort ERROR_ACSI_DEV_3_LOCAL_FLT = 1436;
        private const ushort ERROR_ACSI_DEV_4_LOCAL_FLT = 1437;
        private const ushort ERROR_ACSI_DEV_5_LOCAL_FLT = 1438;
        private const ushort ERROR_ACSI_DEV_6_LOCAL_FLT = 1439;
        private const ushort ERROR_ACSI_DEV_7_LOCAL_FLT = 1440;
        private const ushort ERROR_ACSI_DEV_8_LOCAL_FLT = 1441;
        private const ushort ERROR_ACSI_DEV_9_LOCAL_FLT = 1442;
        private const ushort ERROR_ACSI_DEV_10_LOCAL_FLT = 1443;
        private const ushort ERROR_ACSI_DEV_11_LOCAL_FLT = 1444;
        private const ushort ERROR_ACSI_DEV_12_LOCAL_FLT = 1445;
        private const ushort ERROR_ACSI_DEV_13_LOCAL_FLT = 1446;
        private const ushort ERROR_ACSI_DEV_14_LOCAL_FLT = 1447;
        private const ushort ERROR_ACSI_DEV_15_LOCAL_FLT = 1448;
        private const ushort ERROR_ACSI_DEV_16_LOCAL_FLT = 1449;
        private const ushort ERROR_ACSI_DEV_17_LOCAL_FLT = 1450;
        private const ushort ERROR_ACSI_DEV_18_LOCAL_FLT = 1451;
        private const ushort ERROR_ACSI_DEV_19_LOCAL_FLT = 1452;
        private const ushort ERROR_ACSI_DEV_20_LOCAL_FLT = 1453;
        private const ushort ERROR_ACSI_DEV_21_LOCAL_FLT = 1454;
        private const ushort ERROR_ACSI_DEV_22_LOCAL_FLT = 1455;
        private const ushort ERROR_ACSI_DEV_23_LOCAL_FLT = 1456;
        private const ushort ERROR_ACSI_DEV_24_LOCAL_FLT = 1457;
        private const ushort ERROR_ACSI_DEV_25_LOCAL_FLT = 1458;
        private const ushort ERROR_ACSI_DEV_26_LOCAL_FLT = 1459;
        private const ushort ERROR_ACSI_DEV_27_LOCAL_FLT = 1460;
        private const ushort ERROR_ACSI_DEV_28_LOCAL_FLT = 1461;
        private const ushort ERROR_ACSI_DEV_29_LOCAL_FLT = 1462;
        private const ushort ERROR_ACSI_DEV_30_LOCAL_FLT = 1463;
        private const ushort ERROR_ACSI_DEV_31_LOCAL_FLT = 1464;
        private const ushort ERROR_ACSI_DEV_32_LOCAL_FLT = 1465;
        private const string ERROR_ACSI_DEV_X_LOCAL_FLT_TEXT = "ACSI device #{0} Local Fault";

        /// <summary>
        /// External link fault n is 1465 + n (1466..1497) and external fault n is 1497 + n
        /// (1498..1529), for n = 1..32 as in ACTION_EXTERNAL_FAULT_NUM; fault 32 is 1529.
        /// </summary>
        private const ushort ERROR_EXTERNAL_LINK_FAULT_1 = 1466;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_2 = 1467;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_3 = 1468;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_4 = 1469;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_5 = 1470;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_6 = 1471;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_7 = 1472;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_8 = 1473;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_9 = 1474;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_10 = 1475;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_11 = 1476;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_12 = 1477;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_13 = 1478;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_14 = 1479;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_15 = 1480;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_16 = 1481;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_17 = 1482;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_18 = 1483;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_19 = 1484;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_20 = 1485;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_21 = 1486;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_22 = 1487;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_23 = 1488;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_24 = 1489;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_25 = 1490;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_26 = 1491;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_27 = 1492;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_28 = 1493;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_29 = 1494;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_30 = 1495;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_31 = 1496;
        private const ushort ERROR_EXTERNAL_LINK_FAULT_32 = 1497;
        private const string ERROR_EXTERNAL_LINK_FAULT_X_TEXT = "External Link Fault #{0}";

        private const ushort ERROR_EXTERNAL_FAULT_1 = 1498;
        private const ushort ERROR_EXTERNAL_FAULT_2 = 1499;
        private const ushort ERROR_EXTERNAL_FAULT_3 = 1500;
        private const ushort ERROR_EXTERNAL_FAULT_4 = 1501;
        private const ushort ERROR_EXTERNAL_FAULT_5 = 1502;
        private const ushort ERROR_EXTERNAL_FAULT_6 = 1503;
        private const ushort ERROR_EXTERNAL_FAULT_7 = 1504;
        private const ushort ERROR_EXTERNAL_FAULT_8 = 1505;
        private const ushort ERROR_EXTERNAL_FAULT_9 = 1506;
        private const ushort ERROR_EXTERNAL_FAULT_10 = 1507;
        private const ushort ERROR_EXTERNAL_FAULT_11 = 1508;
        private const ushort ERROR_EXTERNAL_FAULT_12 = 1509;
        private const ushort ERROR_EXTERNAL_FAULT_13 = 1510;
        private const ushort ERROR_EXTERNAL_FAULT_14 = 1511;
        private const ushort ERROR_EXTERNAL_FAULT_15 = 1512;
        private const ushort ERROR_EXTERNAL_FAULT_16 = 1513;
        private const ushort ERROR_EXTERNAL_FAULT_17 = 1514;
        private const ushort ERROR_EXTERNAL_FAULT_18 = 1515;
        private const ushort ERROR_EXTERNAL_FAULT_19 = 1516;
        private const ushort ERROR_EXTERNAL_FAULT_20 = 1517;
        private const ushort ERROR_EXTERNAL_FAULT_21 = 1518;
        private const ushort ERROR_EXTERNAL_FAULT_22 = 1519;
        private const ushort ERROR_EXTERNAL_FAULT_23 = 1520;
        private const ushort ERROR_EXTERNAL_FAULT_24 = 1521;
        private const ushort ERROR_EXTERNAL_FAULT_25 = 1522;
        private const ushort ERROR_EXTERNAL_FAULT_26 = 1523;
        private const ushort ERROR_EXTERNAL_FAULT_27 = 1524;
        private const ushort ERROR_EXTERNAL_FAULT_28 = 1525;
        private const ushort ERROR_EXTERNAL_FAULT_29 = 1526;
        private const ushort ERROR_EXTERNAL_FAULT_30 = 1527;
        private const ushort ERROR_EXTERNAL_FAULT_31 = 1528;
        private const ushort ERROR_EXTERNAL_FAULT_32 = 1529;
        private const string ERROR_EXTERNAL_FAULT_X_TEXT = "External Fault #{0}";

        /// <summary>
        /// After the per-device runs, single codes 1530..1537 cover backup controller link, MODBUS
        /// link, ENET runtime, the two AES module link errors and the three ACSINet sender errors.
        /// </summary>
        private const ushort BACKUP_MASTER_LINK_ERROR = 1530;
        private const string BACKUP_MASTER_LINK_ERROR_TXT = "Backup Controller link error";

        private const ushort MODBUS_LINK_ERROR = 1531;
        private const string MODBUS_LINK_ERROR_TXT = "MODBUS link error";

        private const ushort ERROR_ENET_RUNTIME_ERROR = 1532;
        private const string ERROR_ENET_RUNTIME_ERROR_TXT = "Runtime error on ENET module";
        private const ushort ERROR_AES_MODULE_PTP_LINK = 1533;
        private const string ERROR_AES_MODULE_PTP_LINK_TXT = "PTP Link Error on AES module";
        private const ushort ERROR_AES_MODULE_ENET_ERROR = 1534;
        private const string ERROR_AES_MODULE_ENET_ERROR_TXT = "ENET Link Error on AES module";

        private const ushort ACSINET_SENDER_LINK_ERROR = 1535;
        private const string ACSINET_SENDER_LINK_ERROR_TXT = "Link Error with ACSINet sender";
        private const ushort ACSINET_SENDER_LOCAL_ERROR = 1536;
        private const string ACSINET_SENDER_LOCAL_ERROR_TXT = "Local Error on ACSINet sender device";
        private const ushort ACSINET_SENDER_POWER_ERROR = 1537;
        private const string ACSINET_SENDER_POWER_ERROR_TXT = "Power Error on ACSINet sender device";

        /// <summary>
        /// 1537 equals ACSINET_SENDER_POWER_ERROR, the highest error code; any range test bounded
        /// by this constant excludes a code above it until the constant is raised.
        /// </summary>
        private const ushort ERROR_LAST_ENTRY = 1537;

        // COSAS PARA LA ACTUALIZACION DE FIRMWARE / CONFIGURACION
        private evUploadOfflineValuesFinishedEventHandler evUploadOfflineValuesFinishedEvent;

        /// <summary>
        /// Upload-offline outcome callbacks, ten in all: finished, aborted, error, EMG, connection
        /// lost, on-date timeout, model mismatch, unknown firmware version, incompatible ETX
        /// firmware and flexnet firmware error. Each is its own delegate field and stays null until
        /// a handler is attached.
        /// </summary>
        private evUploadOfflineValuesAbortedEventHandler evUploadOfflineValuesAbortedEvent;

        private evUploadOfflineValuesErrorEventHandler evUploadOfflineValuesErrorEvent;

        private evUploadOfflineValuesEMGEventHandler evUploadOfflineValuesEMGEvent;

        private evUploadOfflineValuesConnectionLostEventHandler evUploadOfflineValuesConnectionLostEvent;

        private evUploadOfflineValuesOnDateTimeoutEventHandler evUploadOfflineValuesOnDateTimeoutEvent;

        private evUploadOfflineValuesModelMismatchEventHandler evUploadOfflineValuesModelMismatchEvent;

        private evUploadOfflineValuesFirmwareVersionUnknownEventHandler evUploadOfflineValuesFirmwareVersionUnknownEvent;

        private evUploadOfflineValuesEtxFirmwareVersionNoCompatibleEventHandler evUploadOfflineValuesEtxFirmwareVersionNoCompatibleEvent;

        private evUploadOfflineValuesFirmwareErrorFlexnetEventHandler evUploadOfflineValuesFirmwareErrorFlexnetEvent;

        /// <summary>
        /// events.tmp, acsi.tmp and flexnet.tmp are public temporary names, distinct from the
        /// stored names events.bin, acsi.bin and fleximp.bin, so a temporary copy never shares a
        /// name with its stored file.
        /// </summary>
        public const string DEFAULT_EVENTS_TEMP_FILE = "events.tmp";
        public const string DEFAULT_ACSI_TEMP_FILE = "acsi.tmp";
        public const string DEFAULT_FLEXNET_TEMP_FILE = "flexnet.tmp";

        /// <summary>
        /// Default nominal values keyed by the model numbers in their names: 8060 gives 166, 8120
        /// and 8120E 83 (half of 166), 8250E, 4250E and 4250EL 40, 4500E 20 and 4500LE 4.
        /// </summary>
        public const int DEFAULT_Z_NOMINAL_8060 = 166;

        public const int DEFAULT_Z_NOMINAL_8120_8120E = 83;
        public const int DEFAULT_Z_NOMINAL_8250E_4250E_4250EL = 40;
        public const int DEFAULT_Z_NOMINAL_4500E = 20;

        public const int DEFAULT_Z_NOMINAL_4500LE = 4;
        /// <summary>
        /// The WAIT_ constants are millisecond sleeps in powers of ten, 1, 10, 100 and 1000. On
        /// Windows, Thread.Sleep(WAIT_1_MS) usually waits about one timer tick, near 15.6 ms,
        /// rather than 1 ms.
        /// </summary>
        public const int WAIT_1_MS = 1;
        public const int WAIT_10_MS = 10;
        public const int WAIT_100_MS = 100;
        public const int WAIT_1000_MS = 1000;
        /// <summary>
        /// Retry counts: 20 for general, connected and on-date waits, and 200 for the long on-date
        /// wait, ten times as many. If each try waited WAIT_100_MS, 20 tries would span 2 seconds
        /// and 200 tries 20 seconds.
        /// </summary>
        private const int TRY_MAX = 20;
        private const int TRY_MAX_CONNECTED = 20;
        private const int TRY_MAX_ONDATE = 20;
        private const int TRY_MAX_ONDATE_LONG = 200;
        /// <summary>
        /// NEO and NEO extension updates both take 14 steps. currentUpdatingStep is an int able to
        /// hold a step position, and updatingStepNames and updatingStepNamesPlus are object arrays,
        /// so each name needs a cast or ToString when read.
        /// </summary>
        private const int UPDATING_STEPS_NEO = 14;
        private const int UPDATING_STEPS_NEO_EXTENSION = 14;

        // equalizer defaults
        public readonly ArrayList DEFAULT_EQ_FREQS;
        /// <summary>
        /// A Q of 1.41 is close to the square root of 2 (1.4142), the Q of a peaking band about one
        /// octave wide; gain and boost default to 0, a flat response. DEFAULT_EQ_FREQS above is
        /// readonly, which fixes only the ArrayList reference: items can still be added, removed or
        /// replaced.
        /// </summary>
        public const float DEFAULT_EQ_QSLOPE = 1.41f;
        public const int DEFAULT_EQ_GAIN = 0;
        public const int DEFAULT_EQ_BOOST = 0;

        /// <summary>
        /// thrUpdate is the second Thread field. updateLog is keyed by string, so Dictionary.Add
        /// with a key already present throws ArgumentException, while the indexer overwrites the
        /// earlier entry; waitForConnectionTries and waitForOnDateTries are the int counters beside
        /// it.
        /// </summary>
        private Thread thrUpdate;
        private int currentUpdatingStep;
        private eUPDATING_STATUS updateStatus;
        private Dictionary<string, sUPDATING_ITEM_RESULT> updateLog;
        private int waitForConnectionTries;
        private int waitForOnDateTries;
        private object[] updatingStepNames;
        private object[] updatingStepNamesPlus;
    }
}
