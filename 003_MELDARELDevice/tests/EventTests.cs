using System.Linq;
using MELDAREL.Tools;
using Xunit;
using static MELDAREL.Device.NEO240EN;

namespace MELDAREL.Device.Tests
{
    /// <summary>Installed UDP triggers and the event manager's status.</summary>
    public class EventTests : IClassFixture<DeviceFixture>
    {
        private readonly DeviceFixture device;

        public EventTests(DeviceFixture device)
        {
            this.device = device;
        }

        /// <summary>
        /// Single throws unless exactly one installed trigger has the code, so a missing or
        /// duplicated code fails here.
        /// </summary>
        private static sT_Trigger_COMMAND_UDP Decode(NEO240EN neo, string code)
        {
            return fDecodeTrigger(neo.NeoConfig.events.tInstalled.Single(t => t.code == code));
        }

        [Fact]
        public void DecodeTriggerGivesTextAndBinaryCommands()
        {
            using (NEO240EN neo = device.Connect())
            {
                // U01's data holds a quoted text command; the decoded cmd_text holds it without
                // the quotes.
                sT_Trigger_COMMAND_UDP text = Decode(neo, "U01");
                Assert.True(text.is_text_cmd);
                Assert.Equal("EVAC ALL", text.cmd_text);
                Assert.Equal("Evacuation", text.name);

                // U02's data holds hex bytes separated by spaces, which come back in cmd_bin as 02
                // 43 48 03.
                sT_Trigger_COMMAND_UDP bin = Decode(neo, "U02");
                Assert.False(bin.is_text_cmd);
                Assert.Equal(new byte[] { 0x02, 0x43, 0x48, 0x03 }, bin.cmd_bin);

                // A trigger of another kind decodes to no text and a cmd_bin that is empty but not
                // null, since Assert.Empty throws on null.
                sT_Trigger_COMMAND_UDP gpio = Decode(neo, "G01");
                Assert.False(gpio.is_text_cmd);
                Assert.Empty(gpio.cmd_bin);
            }
        }

        [Fact]
        public void SubscriptionShowsEventsAndATriggerCommandStartsItsEvent()
        {
            using (NEO240EN neo = device.Connect())
            {
                // The connect sync alone leaves eActive null, so the wait below shows when the
                // first status arrives.
                Assert.Null(neo.NeoConfig.events.eActive);
                neo.EventManagerActivateSubscription(60);
                Assert.True(DeviceFixture.WaitFor(() => neo.NeoConfig.events.eActive != null));
                Assert.Equal(new byte[] { 3 }, neo.NeoConfig.events.eActive);
                Assert.Empty(neo.NeoConfig.events.eInExecution);

                // The socket is never bound and only sends, to the trigger port rather than the
                // control port.
                UDP trigger = new UDP { RemoteHost = DeviceFixture.Ip, RemotePort = device.TriggerPort };
                trigger.SendData(Decode(neo, "U01").cmd_text);
                trigger.SendData(Decode(neo, "U02").cmd_bin);
                trigger.Close();
                // The two commands start events 1 and 2, which then join event 3 in eActive.
                Assert.True(DeviceFixture.WaitFor(() => neo.NeoConfig.events.eInExecution.SequenceEqual(new byte[] { 1, 2 })));
                Assert.Equal(new byte[] { 1, 2, 3 }, neo.NeoConfig.events.eActive);
                // the chime (source 7) now plays in zone 1, which keeps its own source 1
                Assert.True(DeviceFixture.WaitFor(() => neo.NeoConfig.zm.zones[0].effectiveSource == 7));
                Assert.Equal(1, neo.NeoConfig.zm.zones[0].source);
            }
        }
    }
}
