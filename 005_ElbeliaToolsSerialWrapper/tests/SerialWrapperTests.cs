/*
 * Uses xUnit to check that SerialWrapper keeps its earlier values when it is given values it does
 * not accept. The values arrive three ways: through its property setters, through
 * AssignTInterfaceSettings with an unknown port, and through AssignTInterfaceSettings with an
 * existing port but a baud rate and data bits the setters refuse. A third test expects OpenPort on
 * a new wrapper to fail with a reason. The second test uses BalanceStandIn.Pty to create a
 * pseudo-terminal linked at /dev/ttyUSB5, so a port by that name exists only inside its using
 * block.
 */
using System.IO.Ports;
using Elbelia.Tools.InterfaceForm;
using Xunit;

namespace Elbelia.Tools.SerialWrapper.Tests
{
    public class SerialWrapperTests
    {
        [Fact]
        public void SettersRefuseValuesOutsideTheirLists()
        {
            var wrapper = new SerialWrapper();
            wrapper.Baudrate = "19200";
            wrapper.Databits = 7;
            wrapper.Parity = Parity.Even;

            // Every assignment from here on is expected to be ignored. The leading space makes "
            // 19200" a different string, so the earlier "19200" must still be there.
            wrapper.Baudrate = "460800";
            wrapper.Baudrate = " 19200";
            wrapper.Databits = 5;
            wrapper.Parity = Parity.Mark;
            wrapper.Stopbits = StopBits.OnePointFive;
            wrapper.Handshake = Handshake.RequestToSendXOnXOff;
            wrapper.Port = "NOT-A-PORT";

            Assert.Equal("19200", wrapper.Baudrate);
            Assert.Equal(7, wrapper.Databits);
            Assert.Equal(Parity.Even, wrapper.Parity);
            // Stopbits, Handshake and Port got no accepted value first, so these checks only show
            // that the refused value was not taken.
            Assert.NotEqual(StopBits.OnePointFive, wrapper.Stopbits);
            Assert.NotEqual(Handshake.RequestToSendXOnXOff, wrapper.Handshake);
            Assert.NotEqual("NOT-A-PORT", wrapper.Port);
        }

        [Fact]
        public void UnknownPortIsRefusedWithAMessageAndTheSavedSettingsStay()
        {
            var wrapper = new SerialWrapper();
            wrapper.Baudrate = "9600";
            string error;
            var refused = new TInterfaceSetting("NOT-A-PORT", 2400, 8, Parity.None, StopBits.One, Handshake.None);
            Assert.False(wrapper.AssignTInterfaceSettings(refused, out error));
            Assert.NotEmpty(error);
            Assert.Equal("9600", wrapper.Baudrate);

            // A port that opens with values the setters do not take (14400 baud, 5 data bits).
            using (new BalanceStandIn.Pty("/dev/ttyUSB5"))
            {
                // An accepted assignment first sets 19200 and 8, which the refusal below must
                // leave unchanged.
                var taken = new TInterfaceSetting("/dev/ttyUSB5", 19200, 8, Parity.None, StopBits.One, Handshake.None);
                Assert.True(wrapper.AssignTInterfaceSettings(taken, out error), error);
                refused = new TInterfaceSetting("/dev/ttyUSB5", 14400, 5, Parity.None, StopBits.One, Handshake.None);
                Assert.False(wrapper.AssignTInterfaceSettings(refused, out error));
                Assert.Equal("19200", wrapper.Baudrate);
                Assert.Equal(8, wrapper.Databits);
            }
        }

        [Fact]
        public void OpeningAMissingPortGivesFalseAndTheReason()
        {
            var wrapper = new SerialWrapper();
            string error;
            // On a new wrapper, the test expects false and a non-empty reason rather than an
            // exception.
            Assert.False(wrapper.OpenPort(out error));
            Assert.NotEmpty(error);
        }
    }
}
