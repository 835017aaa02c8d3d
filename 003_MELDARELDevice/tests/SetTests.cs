using System.Linq;
using Xunit;
using static MELDAREL.Device.NEO240EN;

namespace MELDAREL.Device.Tests
{
    /// <summary>Set calls and vumeters against one device (tests touch separate zones).</summary>
    public class SetTests : IClassFixture<DeviceFixture>
    {
        private readonly DeviceFixture device;

        public SetTests(DeviceFixture device)
        {
            this.device = device;
        }

        [Fact]
        public void EachSetCallChangesTheDeviceAndComesBack()
        {
            using (NEO240EN neo = device.Connect())
            {
                // With wait false the call reports OK once sent, without the device's verdict.
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneVolume(1, -20, false)["state"]);
                // The arrays pair by index: zone 2 gets -30 and zone 3 gets -31.
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneVolume(new ushort[] { 2, 3 }, new sbyte[] { -30, -31 }, false)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneRoute(3, 2, false)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneMultiRoute(new ushort[] { 4, 5 }, new byte[] { 1, 11 }, false)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneMute(1, true, false)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetSourceVolume(2, -9, false)["state"]);
                // Source 11 shows up as sources_cn[2], so the CobraNet sources follow the eight
                // local ones as ids 9 to 12 at indexes 0 to 3.
                Assert.Equal(NEO_RESULT.OK, neo.foSetSourceMute(11, true, false)["state"]);

                // Zone and local source ids are 1-based, so zones[0] is zone 1 and sources[1] is
                // source 2.
                Assert.True(DeviceFixture.WaitFor(() =>
                {
                    sT_ZONE_MANAGER zm = neo.NeoConfig.zm;
                    return zm.zones[0].gain == -20 && zm.zones[1].gain == -30 && zm.zones[2].gain == -31 &&
                        zm.zones[2].source == 2 && zm.zones[3].source == 1 && zm.zones[4].source == 11 &&
                        zm.zones[0].mute && zm.sources[1].gain == -9 && zm.sources_cn[2].mute;
                }));
                // Once every change has come back, all groups are on date again.
                Assert.True(neo.OnDate(NEO_DATA_VERSIONS.ALL_PARS__VALUE));
            }
        }

        [Fact]
        public void WaitReturnsTheDevicesAnswer()
        {
            using (NEO240EN neo = device.Connect())
            {
                // With wait true the call returns the device's status byte; zone 99 does not
                // exist, yet the same call without waiting reports OK.
                Assert.Equal(NEO_RESULT.WRONG_PARAMETERS, neo.foSetZoneVolume(99, -10, true)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneVolume(99, -10, false)["state"]);
                // One bad zone makes the device refuse the whole multi-route, so zone 8 keeps
                // source 2.
                Assert.Equal(NEO_RESULT.WRONG_PARAMETERS, neo.foSetZoneMultiRoute(new ushort[] { 8, 99 }, new byte[] { 1, 1 }, true)["state"]);
                // Source 50 does not exist among the twelve sources.
                Assert.Equal(NEO_RESULT.WRONG_PARAMETERS, neo.foSetSourceMute(50, true, true)["state"]);
                Assert.Equal(NEO_RESULT.OK, neo.foSetZoneVolume(8, -24, true)["state"]);
                Assert.True(DeviceFixture.WaitFor(() => neo.NeoConfig.zm.zones[7].gain == -24));
                Assert.Equal(2, neo.NeoConfig.zm.zones[7].source); // the refused route left zone 8 alone
            }
        }

        [Fact]
        public void VumetersFollowRoutingAndMute()
        {
            using (NEO240EN neo = device.Connect())
            {
                neo.startVumetersRead(false);
                sbyte vu = 0;
                // zone 6 plays Messages (-10 dB) at -5 dB; zone 7 plays EVAC (-6 dB) at -10 dB
                Assert.True(DeviceFixture.WaitFor(() => neo.foGetZoneVumeter(6, ref vu)["state"].Equals(NEO_RESULT.OK) && vu == -15));
                // A source meter reads the source's own level, -6 dB, with no zone gain added.
                Assert.Equal(NEO_RESULT.OK, neo.foGetSourceVumeter(8, ref vu)["state"]);
                Assert.Equal(-6, vu);

                // Muting zone 6 and routing zone 7 to source 0 both drop those zone meters to
                // -100.
                neo.foSetZoneMute(6, true, true);
                neo.foSetZoneRoute(7, 0, true);
                Assert.True(DeviceFixture.WaitFor(() => neo.foGetZoneVumeter(6, ref vu)["state"].Equals(NEO_RESULT.OK) && vu == -100));
                Assert.True(DeviceFixture.WaitFor(() => neo.foGetZoneVumeter(7, ref vu)["state"].Equals(NEO_RESULT.OK) && vu == -100));

                // Unmuting restores -15, the -10 dB source plus the zone's -5 dB.
                neo.foSetZoneMute(6, false, true);
                Assert.True(DeviceFixture.WaitFor(() => neo.foGetZoneVumeter(6, ref vu)["state"].Equals(NEO_RESULT.OK) && vu == -15));
                // There are only eight zones, so zone 9 is refused, and vu is set to -100 rather
                // than keeping the last -15.
                Assert.Equal(NEO_RESULT.WRONG_PARAMETERS, neo.foGetZoneVumeter(9, ref vu)["state"]);
                Assert.Equal(-100, vu);
            }
        }
    }
}
