using System;
using System.Linq;
using System.IO;
using System.IO.Ports;
using System.Windows.Forms;
using Elbelia.Tools.InterfaceForm;
using Elbelia.Tools.SerialWrapper.Properties;

namespace Elbelia.Tools.SerialWrapper
{
    public class SerialWrapper
    {
        /// <summary>
        /// The serial port this class wraps.
        /// </summary>
        private SerialPort _serialport;

        /// <summary>
        /// All possible configuration for baudrate.
        /// </summary>
        private String[] BAUDRATE_POSSIBLE = { "600", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200" };
        /// <summary>
        /// All possible configuration for data bits.
        /// </summary>
        private int[] DATABITS_POSSIBLE = { 6, 7, 8 };
        /// <summary>
        /// All possible configuration for parity.
        /// </summary>
        private Parity[] PARITY_POSSIBLE = { Parity.Even, Parity.Odd, Parity.None };
        /// <summary>
        /// All possible configuration for stop bits.
        /// </summary>
        private StopBits[] STOPBITS_POSSIBLE = { StopBits.One, StopBits.Two };
        /// <summary>
        /// All possible configuration for handshake.
        /// </summary>
        private Handshake[] HANDSHAKE_POSSIBLE = { Handshake.None, Handshake.RequestToSend, Handshake.XOnXOff };


        /// <summary>
        /// Standard constructor. Initialize the serialport object with values from last settings.
        /// </summary>
        public SerialWrapper()
        {
            // Create serialport object from saved setting (initial values).
            this.InitSerialportFromSetting();
        }


        /// <summary>
        /// Constructor that initialize the serialport object with values from TInterfaceSetting.
        /// </summary>
        /// <param name="settings">Custom serialport values.</param>
        public SerialWrapper(TInterfaceSetting settings)
            : this()
        {

            // The result and message are thrown away, so invalid settings leave the port on the
            // saved values without telling the caller.
            // Apply configuration from object of type TInterfaceSetting.
            this.AssignTInterfaceSettings(settings, out _);
        }



        /// <summary>
        /// Gets or sets the port for communications, including but not limited to all available COM ports.
        /// </summary>
        public string Port
        {
            get
            {
                return _serialport.PortName;
            }
            set
            {
                // A name not among the ports present right now is dropped silently, and the old
                // port and the saved setting stay as they were.
                if (SerialPort.GetPortNames().Contains(value))
                {
                    // Set correct port name.
                    _serialport.PortName = value;
                    // Every accepted change is written to user settings at once, so it becomes the
                    // start value on the next run.
                    Settings.Default.serialport_portname = value;
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Gets or sets the serial baud rate.
        /// </summary>
        public string Baudrate
        {
            get
            {
                return _serialport.BaudRate.ToString();
            }
            set
            {
                // The check is against the text list, so "9600" is accepted but " 9600" or "09600"
                // is dropped silently. A null value throws here.
                if (BAUDRATE_POSSIBLE.Contains(value.ToString()))
                {
                    // Set correct baudrate.
                    _serialport.BaudRate = Convert.ToInt32(value);
                    Settings.Default.serialport_baudrate = Convert.ToInt32(value);
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Gets or sets the standard length of data bits per byte.
        /// </summary>
        public int Databits
        {
            get
            {
                return _serialport.DataBits;
            }
            set
            {
                // Only 6, 7 and 8 are taken; 5 is allowed by SerialPort but rejected here.
                if (DATABITS_POSSIBLE.Contains(value))
                {
                    // Set correct databits.
                    _serialport.DataBits = value;
                    Settings.Default.serialport_databits = value;
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Gets or sets the parity-checking protocol.
        /// </summary>
        public Parity Parity
        {
            get
            {
                return _serialport.Parity;
            }
            set
            {
                if (PARITY_POSSIBLE.Contains(value))
                {
                    // Set correct parity.
                    _serialport.Parity = value;
                    Settings.Default.serialport_parity = value.ToString();
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Gets or sets the standard number of stopbits per byte.
        /// </summary>
        public StopBits Stopbits
        {
            get
            {
                return _serialport.StopBits;
            }
            set
            {
                if (STOPBITS_POSSIBLE.Contains(value))
                {
                    // Set correct stopbits.
                    _serialport.StopBits = value;
                    Settings.Default.serialport_stobits = value.ToString();
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Gets or sets the handshaking protocol for serial port transmission of data.
        /// </summary>
        public Handshake Handshake
        {
            get
            {
                return _serialport.Handshake;
            }
            set
            {
                if (HANDSHAKE_POSSIBLE.Contains(value))
                {
                    // Set correct handshake.
                    _serialport.Handshake = value;
                    Settings.Default.serialport_handshake = value.ToString();
                    Settings.Default.Save();
                }
            }
        }

        /// <summary>
        /// Opens a new serial port connection.
        /// </summary>
        /// <param name="errorMessage">Parameter (existing) contain error informations.</param>
        /// <returns>Return TRUE if the communication was successfully opened; otherwise, return false.</returns>
        public Boolean OpenPort(out string errorMessage)
        {
            errorMessage = string.Empty;

            try
            {
                // Calling Open on a port that is already open throws, so an open port returns true
                // at once.
                if (_serialport.IsOpen)
                {
                    return true;
                }

                // Open communication.
                _serialport.Open();

                return true;
            }
            catch (InvalidOperationException)
            {
                // Communication is already open. Ignore this exception.
                return true;
            }
            catch (Exception e)
            {
                // Other failures such as a missing or busy port return false with the message, and
                // never throw to the caller.
                errorMessage = e.Message;
                return false;
            }
        }

        /// <summary>
        /// Closes the port connection, sets IsOpen to false, and disposes of the internal Stream object.
        /// </summary>
        /// <param name="errorMessage">Parameter (existing) contain error informations.</param>
        public void ClosePort(out string errorMessage)
        {
            errorMessage = String.Empty;
            try
            {
                if (!_serialport.IsOpen)
                {
                    return;
                }
                
                // Close communication.
                _serialport.Close();
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                // Destroy and create serialport object.
                _serialport = null;
                // The port object is dropped and built again from the saved settings, so a port
                // that failed to close leaves a fresh, closed object behind.
                GC.Collect();
                this.InitSerialportFromSetting();
            }
        }

        /// <summary>
        /// Discards data from the serial driver's receive buffer.
        /// </summary>
        public void PurgeInBuffer()
        {
            if (_serialport == null)
            {
                return;
            }

            // Discard data in buffer.
            _serialport.DiscardInBuffer();
        }

        /// <summary>
        /// Discards data from the serial driver's transmit buffer.
        /// </summary>
        public void PurgeOutBuffer()
        {
            if (_serialport == null)
            {
                return;
            }

            // Discard data in buffer.
            _serialport.DiscardOutBuffer();
        }

        /// <summary>
        /// Read synchronous until a new line has been arrived.
        /// </summary>
        /// <param name="line">Contain the line read.</param>
        /// <param name="timeout">Contain maximum time in ms for reading.</param>
        public void ReadLine(out string line, int timeout)
        {
            if (_serialport == null)
            {
                line = string.Empty;
                return;
            }

            // Set read timeout.
            _serialport.ReadTimeout = timeout;
            // Example: timeout 500 with TickCount 10000 gives a deadline of 10500. Each ReadTo
            // also blocks up to 500 ms, so the call can last up to about twice the timeout.
            timeout += Environment.TickCount;

            line = string.Empty;

            while (true)
            {
                try
                {
                    // Read until new line.
                    line = _serialport.ReadTo("\r\n"); // the device ends its lines with CR LF, which Environment.NewLine is only on Windows
                }
                catch (TimeoutException)
                {
                    // Nothing to read, so wait if buffer will be filled.
                    Application.DoEvents();

                    // timeout now holds an absolute TickCount deadline; as a signed compare it can
                    // go wrong when TickCount wraps past Int32.MaxValue, about every 24.9 days of
                    // uptime.
                    if (timeout < Environment.TickCount)
                    {
                        // Receive time is out.
                        line = String.Empty;
                        break;
                    }

                    continue;
                }

                // Reading completed.
                break;
            }
        }

        /// <summary>
        /// Send synchronously a string per serial interface.
        /// </summary>
        /// <param name="cmd">Contain the string.</param>
        public void SendLine(string cmd)
        {
            if (_serialport == null)
            {
                return;
            }

            // Write string to output driver.
            _serialport.WriteLine(cmd);

            // Send all content from output buffer.
            _serialport.BaseStream.Flush();

            // Wait until all bytes has been sent.
            while (_serialport.BytesToWrite > 0)
            {
                Application.DoEvents();
            }
        }


        /// <summary>
        /// Sends a command and reads the answer line.
        /// </summary>
        /// <param name="cmd">Contain the command string.</param>
        /// <param name="answer">Contain the received line.</param>
        /// <param name="readTimeout">Contain maximum time in ms for reading.</param>
        public void SendAndReceiveLine(string cmd, ref string answer, int readTimeout)
        {
            // Stale input is dropped before sending so the line read next belongs to this command.
            // Unlike the other methods this one does not check _serialport for null.
            _serialport.DiscardInBuffer();
            SendLine(cmd);
            ReadLine(out answer, readTimeout);
        }




        /// <summary>
        /// Set the serial interface with values from object of type TInterfaceSetting. Also, save the setting values for later use.
        /// </summary>
        /// <param name="settings">Custom serialport values.</param>
        /// <param name="error_message">Return error message.</param>
        /// <returns>Return true if it was possible to set the values for serialport; otherwise, return false.</returns>
        public Boolean AssignTInterfaceSettings(TInterfaceSetting settings, out string error_message)
        {
            // The open state is read before ClosePort so the finally block can restore it.
            Boolean isConnected = _serialport.IsOpen;
            Boolean accepted = false;

            // Close existing connection.
            this.ClosePort(out error_message);

            // Test for valid settings.
            try
            {
                // try to open serial interface
                if (!this.TestTInterfaceSettings(settings))
                {
                    // The ArgumentException only carries the message into the catch below, which
                    // copies it to error_message and rebuilds the port from saved settings.
                    throw new ArgumentException("Could not accept settings");
                }

                // Set  values.
                this.Port = settings.name;
                this.Baudrate = settings.baudrate.ToString();
                this.Databits = settings.databits;
                // Parity, stop bits and handshake setters store value.ToString(), which
                // InitSerialportFromSetting turns back into the enum with Enum.Parse, so the saved
                // strings must stay exact enum member names.
                this.Parity = settings.parity;
                this.Stopbits = settings.stopbits;
                this.Handshake = settings.handshake;
                accepted = true;
            }
            catch (Exception e)
            {
                error_message = e.Message;
                // A rejected setting leaves the test values on the port object, so it is rebuilt
                // from the saved settings, which only passed checks ever reach.
                this.InitSerialportFromSetting();
                accepted = false;
            }
            finally
            {
                if (isConnected)
                {
                    // Reopening runs in finally, so a port that was open before is open again
                    // whether the new settings were taken or refused; only a failure here replaces
                    // error_message from the catch.
                    string open_message;
                    if (!this.OpenPort(out open_message)) error_message = open_message;
                }
            }

            return accepted;
        }

        /// <summary>
        /// Get the serial interface settings in a new object of type TInterfaceSetting.
        /// </summary>
        /// <returns>Object of type TInterfaceSetting.</returns>
        public TInterfaceSetting GetTInterfaceSettings()
        {
            // Baudrate comes back as text and is converted again to build the setting.
            return new TInterfaceSetting(this.Port,
                Convert.ToInt32(this.Baudrate), this.Databits,
                this.Parity, this.Stopbits, this.Handshake);
        }

        /// <summary>
        /// Create the serialport object with values from saved settings.
        /// </summary>
        private void InitSerialportFromSetting()
        {
            // Read saved settings.
            string portname = Settings.Default.serialport_portname;
            int baudrate = Settings.Default.serialport_baudrate;
            // Enum.Parse throws on a saved name that is not an enum member, and that error reaches
            // the constructors.
            Parity parity = (Parity)Enum.Parse(typeof(Parity), Settings.Default.serialport_parity);
            int databits = Settings.Default.serialport_databits;
            StopBits stopbits = (StopBits)Enum.Parse(typeof(StopBits), Settings.Default.serialport_stobits);

            // Init serialport.
            _serialport = new SerialPort(portname, baudrate, parity, databits, stopbits );
            _serialport.Handshake = (Handshake)Enum.Parse(typeof(Handshake), Settings.Default.serialport_handshake);
            _serialport.NewLine = "\r\n"; // each line written will be terminated by <CR><LF>

        }

        /// <summary>
        /// Test custom TInterfaceSettings before applied.
        /// </summary>
        /// <returns>A true if it was possible to set the values for serialport; otherwise, return false.</returns>
        private Boolean TestTInterfaceSettings(TInterfaceSetting settings)
        {
            Boolean accepted = false;

            try
            {
                // A value outside the lists the setters take is refused here, so the port and the
                // saved settings cannot differ; the rest must open once.
                if (!SerialPort.GetPortNames().Contains(settings.name) || !BAUDRATE_POSSIBLE.Contains(settings.baudrate.ToString())
                    || !DATABITS_POSSIBLE.Contains(settings.databits) || !PARITY_POSSIBLE.Contains(settings.parity)
                    || !STOPBITS_POSSIBLE.Contains(settings.stopbits) || !HANDSHAKE_POSSIBLE.Contains(settings.handshake))
                    return false;
                _serialport.PortName = settings.name;
                _serialport.BaudRate = settings.baudrate;
                _serialport.DataBits = settings.databits;
                _serialport.Parity = settings.parity;
                _serialport.StopBits = settings.stopbits;
                _serialport.Handshake = settings.handshake;

                // Open port for testing.
                _serialport.Open();
                _serialport.Close();

                accepted = true;
            }
            catch (Exception)
            {
                accepted = false;
            }

            return accepted;
        }
    }
}
