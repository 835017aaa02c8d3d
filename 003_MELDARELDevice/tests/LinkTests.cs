using System.Linq;
using Xunit;
using static MELDAREL.Device.NEO240EN;

namespace MELDAREL.Device.Tests
{
    /// <summary>Connecting, syncing the configuration, discovery and model codes.</summary>
    public class LinkTests : IClassFixture<DeviceFixture>
    {
        private readonly DeviceFixture device;

        public LinkTests(DeviceFixture device)
        {
            this.device = device;
        }

        [Fact]
        public void ConnectSyncsTheDeviceConfiguration()
        {
            using (NEO240EN neo = new NEO240EN())
            {
                int onDateEvents = 0;
                // The handler is attached before foConnect, so raises during the first sync are
                // counted.
                neo.data_On_Date += () => onDateEvents++;
                Assert.Equal(NEO_RESULT.OK, neo.foConnect(DeviceFixture.Ip, device.Port, false, "tests")["state"]);
                Assert.True(neo.Connected);
                // An OK from foConnect is not taken to mean synced; the test polls OnDate for all
                // groups within DeviceFixture's default 5 seconds.
                Assert.True(DeviceFixture.WaitFor(() => neo.OnDate(NEO_DATA_VERSIONS.ALL_PARS__VALUE)));

                sNEO240EN_NEO_CONFIG cfg = neo.NeoConfig;
                Assert.Equal("NEO8060", cfg.deviceInfo.modelo);
                Assert.Equal("Main building", cfg.deviceInfo.place);
                Assert.Equal(new byte[] { 0x00, 0x1A, 0x4E, 0x20, 0x11, 0x7C }, cfg.deviceInfo.mac);
                Assert.True(cfg.deviceInfo.master);
                Assert.Equal(121, cfg.deviceInfo.etxFwVer);
                Assert.Equal(8, cfg.zm.zones.Length);
                Assert.Equal("Lobby", cfg.zm.zones[0].name);
                // Zone 1 feeds two outputs, with local gains 6 and 10 in list order.
                Assert.Equal(new sbyte[] { 6, 10 }, cfg.zm.outputs.Where(o => o.zone == 1).Select(o => o.localGain));
                Assert.Equal(8, cfg.zm.sources.Length);
                // Each CobraNet source keeps its own hidden flag; the second and fourth are
                // hidden.
                Assert.Equal(new[] { false, true, false, true }, cfg.zm.sources_cn.Select(s => s.hidden));
                Assert.Equal(new[] { "U01", "U02", "U03", "G01", "T01" }, cfg.events.tInstalled.Select(t => t.code));
                Assert.False(cfg.systemStatus.EMG_Active);
                // data_On_Date was raised at least once while syncing.
                Assert.True(onDateEvents > 0);
            }
        }

        [Fact]
        public void ConnectWhereNothingAnswersFails()
        {
            using (NEO240EN neo = new NEO240EN())
            {
                // A fresh FreePort has nothing listening, so no answer comes and foConnect reports
                // FAIL_TO_CONNECT.
                Assert.Equal(NEO_RESULT.FAIL_TO_CONNECT, neo.foConnect(DeviceFixture.Ip, DeviceFixture.FreePort(), false, "tests")["state"]);
                Assert.False(neo.Connected);
                // After a failed connect, a set call reports NOT_CONNECTED even when asked to
                // wait.
                Assert.Equal(NEO_RESULT.NOT_CONNECTED, neo.foSetZoneMute(1, true, true)["state"]);
            }
        }

        [Fact]
        public void DiscoveryFindsTheDevice()
        {
            sNEO240EN_DISCOVER_INFO dev = Assert.Single(fDiscover(DeviceFixture.Ip, device.Port, 500));
            Assert.Equal("127.0.0.1", dev.ip);
            // The MAC is the same six bytes as deviceInfo.mac in the connect test, written as
            // upper-case hex pairs joined by colons.
            Assert.Equal("00:1A:4E:20:11:7C", dev.mac);
            Assert.Equal("NEO8060", dev.model);
            Assert.Equal("Main building", dev.place);
        }

        /// <summary>
        /// The cases map NEO8060 to 1, NEO8060SA to 0, NEO8120 to 9 and NEO8120SA to 8, ignore a
        /// trailing version and letter case, and give 255 with WRONG_PARAMETERS for another model.
        /// </summary>
        [Theory]
        [InlineData("NEO8060 v1.21", 1, NEO_RESULT.OK)]
        [InlineData("NEO8060SA v1.21", 0, NEO_RESULT.OK)]
        [InlineData("NEO8120 v1.24", 9, NEO_RESULT.OK)]
        [InlineData("neo8120sa", 8, NEO_RESULT.OK)]
        [InlineData("MPS8Z v2.00", 255, NEO_RESULT.WRONG_PARAMETERS)]
        public void ModelCodeFromApplicationVersion(string apVer, int code, NEO_RESULT state)
        {
            // found starts at -1, so the assertion shows the call wrote it, including 255 on
            // failure.
            int found = -1;
            Assert.Equal(state, foGetNeoModelCodeFromApVer(apVer, ref found)["state"]);
            Assert.Equal(code, found);
        }
    }
}
