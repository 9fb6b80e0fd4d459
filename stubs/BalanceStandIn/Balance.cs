// Stand-in for a balance (a device, not here): sits on the far end of a pty pair and answers, line
// by line with CR LF, the commands the suite sends, from the state given on its command line and
// what it has received since. See Usage below.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace BalanceStandIn
{
    public class Balance
    {
        const string Usage = "BalanceStandIn --link /dev/ttyUSB0 [--codes \"1 250 12345 0 40 00\"] [--name NAME] [--software CODE] [--serial NR]\n" +
            "  [--options draftshield,slidein,dryer,language] [--draftshield CODE] [--slidein CODE] [--dryer CODE]\n" +
            "  [--smartbox CODE] [--no-balance] [--cid TEXT] [--bid1|--bid2|--bid3 TEXT] [--state HEX]\n" +
            "  [--eeprom-software CODE] [--register NAME=[HEAD4]HEX10] [--language-version 3.07] [--languages A,B,,,]\n" +
            "  [--silent CMD,CMD]   (these commands get no answer at all)\n" +
            "  [--store DIR]   (images the program downloads are written there as NAME.bin)\n" +
            "  [--corrupt 1]   (the first byte of each image is taken wrongly, and the RX630 enquiry sum, as on a bad line)\n" +
            "  [--bootloader c161|v850|rx630]   (what DOWNLOAD starts; else the 51 download)\n" +
            "  [--locked 1]   (WEEPW does not unlock: no EEPROM writes, no download mode)";

        static readonly Encoding Latin = Encoding.GetEncoding(1252);
        readonly Dictionary<string, string> settings = new Dictionary<string, string>();
        readonly HashSet<string> options = new HashSet<string>();
        readonly Dictionary<string, string> registers = new Dictionary<string, string>();
        readonly byte[] Eeprom = new byte[1024];
        readonly string[] Languages = new string[5];
        string selectedRegister;
        bool ackMode, eepromUnlocked, downloadMode, loadcell, smartboxFlash;
        string imageName, frameImage;
        bool rxMode;
        readonly SortedDictionary<uint, byte[]> rxFlash = new SortedDictionary<uint, byte[]>();
        readonly List<byte> frameData = new List<byte>();
        long imageSize;
        readonly List<byte> image = new List<byte>();
        Pty output;

        public Balance(string[] args)
        {
            for (int i = 0; i + 1 < args.Length || (i < args.Length && args[i] == "--no-balance"); i += 2)
            {
                if (args[i] == "--no-balance") { settings["no-balance"] = "1"; i--; continue; }
                string key = args[i].TrimStart('-'), value = args[i + 1];
                if (key == "register") { var kv = value.Split('='); registers[kv[0]] = kv[1].PadLeft(14, '0'); } // head 0000 unless given
                else settings[key] = value;
            }
            foreach (var o in Get("options", "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries)) options.Add(o);
            var names = Get("languages", "").Split(',');
            for (int i = 0; i < Languages.Length; i++) Languages[i] = i < names.Length ? names[i] : "";
            var code = Encoding.ASCII.GetBytes(Get("eeprom-software", Get("software", "")).PadRight(8).Substring(0, 8));
            Array.Copy(code, 0, Eeprom, 0x3F0, 8);
        }

        string Get(string key, string fallback) { string v; return settings.TryGetValue(key, out v) ? v : fallback; }
        bool Has(string key) { return settings.ContainsKey(key); }
        string[] BidLines { get { return new[] { Get("codes", "1 250 12345 0 40 00"), Get("name", "BALANCE"), Get("software", "A00-0107-03"), Get("serial", "990011") }; } }

        void Send(string text) { output.Write(Latin.GetBytes(text)); }
        void Lines(params string[] lines) { Send(string.Concat(lines.Select(l => l + "\r\n"))); }

        /// <summary>Answers one received line.</summary>
        public void Handle(string line)
        {
            Console.Error.WriteLine("< " + line);
            string cmd = line.Trim();
            if (cmd.Length == 0 || Get("silent", "").Split(',').Contains(cmd)) return;
            bool balance = !Has("no-balance");
            bool known = true;
            if (cmd == "BID") { if (balance) Lines(BidLines); else known = false; }
            else if (cmd == "#BID")
            {
                if (Has("smartbox")) Lines("SMARTBOX", "SW: " + Get("smartbox", ""), "SN: 1");
                else if (balance) Lines(BidLines.Select(l => "#" + l).ToArray());
            }
            else if (cmd == "CID")
            {
                if (Has("cid")) Lines(Get("cid", ""));
                else if (!balance && Has("smartbox")) Lines(Get("smartbox", ""));
                else known = false;
            }
            else if (cmd.Length == 4 && cmd.StartsWith("BID") && char.IsDigit(cmd[3]))
            {
                int n = cmd[3] - '0';
                if (Has("bid" + n)) Lines(Get("bid" + n, ""));
                else if (n >= 1 && n <= 3) Lines(BidLines[n - 1]);
            }
            else if (cmd == "STATE") Lines("STATE " + Get("state", "02"));
            else if (cmd == "SISTATE") Lines("SI-STATE " + (options.Contains("slidein") ? 1 : 0));
            else if (cmd == "SIID") { if (options.Contains("slidein")) Lines("SIID", Get("slidein", "A51-0102")); }
            else if (cmd == "DSSTATE") Lines("DS-STATE " + (options.Contains("draftshield") ? 2 : 0));
            else if (cmd == "DSID") { if (options.Contains("draftshield")) Lines("DSID", Get("draftshield", "A60-0101")); }
            else if (cmd == "^BID") { if (options.Contains("dryer")) Lines("DRYER UNIT", "1", Get("dryer", "C10-0101")); }
            else if (cmd == "LNGVERSION") { if (options.Contains("language")) Lines("LNGVERSION " + Get("language-version", "3.07") + " a"); }
            else if (cmd == "LNGINFO")
            {
                if (options.Contains("language"))
                    Lines(new[] { "LNGINFO" }.Concat(Languages.Select((l, i) => (i + 1) + " " + (l == "" ? "-" : l))).ToArray());
            }
            else if (cmd.StartsWith("READE") || cmd.StartsWith("READDR")) ReadEeprom(Convert.ToInt32(cmd.Substring(cmd.StartsWith("READE") ? 5 : 6), 16));
            else if (cmd == "WEEPW") eepromUnlocked = !Has("locked");
            else if (cmd == "DOWNLOAD")
            {
                downloadMode = eepromUnlocked;
                if (downloadMode && Get("bootloader", "") == "v850") frameImage = "v850";
            }
            else if (cmd.StartsWith("PIDOWNLOAD ") && eepromUnlocked) frameImage = cmd.EndsWith("2") ? "slidein" : "module";
            else if (cmd == "BT1" || cmd == "BT0") loadcell = cmd == "BT1";
            else if (cmd.StartsWith("WFADDR 0 ") && downloadMode)
            {
                StartImage(loadcell ? "loadcell" : "flash51", Convert.ToInt64(cmd.Substring(9), 16));
                Lines("WRITE OK");
            }
            else if (cmd == "#FLASH_P") smartboxFlash = Has("smartbox");
            else if (cmd.StartsWith("F_SIZE ") && smartboxFlash) Lines("P");
            else if (cmd == "PROG_OK" && smartboxFlash) StartImage("smartbox", -1);
            else if (cmd == "N" || cmd == "OFF" || cmd == "ON") { }
            else if (cmd.StartsWith("WRITEE") && eepromUnlocked) WriteEeprom(cmd);
            else if (cmd.StartsWith("TRANSFER")) { } // the line speed does not matter on a pseudo-terminal
            else if (cmd == "ACK1") { ackMode = true; Send("\x06"); return; }
            else if (cmd == "ACK0") ackMode = false;
            else if (cmd.StartsWith("SPM") || cmd == "FN") { }
            else if (cmd == "P0")
            {
                string value;
                if (selectedRegister != null && registers.TryGetValue(selectedRegister, out value)) // the head's first digit 4 = little-endian
                    Lines(value.Substring(0, 4) + new string(value.Substring(4).Select(h => (char)('@' + Convert.ToInt32(h.ToString(), 16))).ToArray()));
                else Lines("      0.000 g");
                selectedRegister = null;
            }
            else if (cmd.Contains("=") && registers.ContainsKey(cmd.Split('=')[0]))
                registers[cmd.Split('=')[0]] = registers[cmd.Split('=')[0]].Substring(0, 4) + cmd.Split('=')[1];
            else if (registers.ContainsKey(cmd)) selectedRegister = cmd;
            else if (cmd.StartsWith("LNGCLEARALL")) { for (int i = 0; i < 5; i++) Languages[i] = ""; }
            else if (cmd.StartsWith("LNGWRITE"))
            {
                // LNGWRITEn entry text: entry 0 is the version, entry 1 the language name.
                var parts = cmd.Substring(8).Split(new[] { ' ' }, 3);
                if (parts[1] == "1") Languages[int.Parse(parts[0])] = parts.Length > 2 ? parts[2].Trim() : "";
            }
            else if (cmd.StartsWith("LNGCLEAR")) Languages[int.Parse(cmd.Substring(8))] = "";
            else known = false;
            if (ackMode) Send(known ? "\x06" : "\x15");
        }

        /// <summary>
        /// One frame of the V850/78K bootloader: SOH len cmd data sum ETX (a command) or STX len
        /// data sum ETB/ETX (data, len 0 = 256). The sum makes len + bytes + sum 0 modulo 256; a
        /// good frame gets ACK, a bad one a checksum error status.
        /// </summary>
        void Frame(Pty pty, int start)
        {
            int len = pty.ReadByte(2000);
            int count = start == 2 && len == 0 ? 256 : len;
            var body = new byte[Math.Max(count, 0)];
            for (int i = 0; i < body.Length; i++) body[i] = (byte)pty.ReadByte(2000);
            int sum = pty.ReadByte(2000), end = pty.ReadByte(2000);
            bool good = ((len + body.Sum(x => x) + sum) & 0xFF) == 0 && (end == 3 || (start == 2 && end == 0x17))
                && !(Has("corrupt") && start == 2 && frameData.Count == 0);
            Console.Error.WriteLine("< " + (start == 1 ? ("SOH " + string.Concat(body.Take(1).Select(x => x.ToString("X2"))) + " " + string.Concat(body.Skip(1).Select(x => x.ToString("X2")))).Trim() : "STX " + count));
            if (start == 1 && good && body.Length > 0 && body[0] == 0x9A) return; // baud rate: changed, not answered
            if (start == 2 && good) frameData.AddRange(body);
            byte status = (byte)(good ? 6 : 7);
            output.Write(new byte[] { 2, 1, status, (byte)(-(1 + status) & 0xFF), 3 });
            if (start == 2 && end == 3)
            {
                if (Has("store")) File.WriteAllBytes(Path.Combine(Get("store", ""), frameImage + ".bin"), frameData.ToArray());
                frameImage = null;
                frameData.Clear();
            }
        }

        /// <summary>
        /// One command of the RX630 boot mode: bit rate adjustment, device enquiry and selection,
        /// clock and frequency, ID check, program selection, 256-byte program blocks with address
        /// and sum (-(all bytes) modulo 256), and the termination block.
        /// </summary>
        void RxCommand(Pty pty, int command)
        {
            Func<int, byte[]> take = n => Enumerable.Range(0, n).Select(i => (byte)pty.ReadByte(2000)).ToArray();
            Action<byte> answer = b => output.Write(new[] { b });
            Console.Error.WriteLine("< RX " + command.ToString("X2"));
            switch (command)
            {
                case 0x55: answer(0xE6); break;
                case 0x20:
                    var reply = new List<byte> { 0x30, 7, 1, 4, 0x38, 0x36, 0x33, 0x30, 0x52 };
                    reply.Add((byte)((-reply.Sum(x => x) & 0xFF) ^ (Has("corrupt") ? 1 : 0)));
                    output.Write(reply.ToArray());
                    break;
                case 0x10: take(6); answer(6); break;
                case 0x11: take(3); answer(6); break;
                case 0x3F: take(9); answer(6); break;
                case 0x06: case 0x43: answer(6); break;
                case 0x40: answer(0x26); break;
                case 0x50:
                    var address = take(4);
                    bool end = address.All(x => x == 0xFF);
                    var data = end ? new byte[0] : take(256);
                    int sum = pty.ReadByte(2000);
                    bool good = ((0x50 + address.Sum(x => x) + data.Sum(x => x) + sum) & 0xFF) == 0;
                    if (good && !end) rxFlash[BitConverter.ToUInt32(address.Reverse().ToArray(), 0)] = data;
                    answer((byte)(good ? 6 : 0x15));
                    if (end && Has("store"))
                        File.WriteAllBytes(Path.Combine(Get("store", ""), "rx630.bin"), rxFlash.OrderBy(p => p.Key).SelectMany(p => p.Value).ToArray());
                    if (end) rxMode = false;
                    break;
            }
        }

        void StartImage(string name, long size)
        {
            imageName = name;
            imageSize = size;
            downloadMode = smartboxFlash = false;
        }

        void ReadEeprom(int address)
        {
            int count = Math.Min(64, Eeprom.Length - address);
            var data = Eeprom.Skip(address).Take(count).ToArray();
            Lines(string.Concat(data.Select(b => b.ToString("X2"))) + (data.Sum(b => b) & 0xFF).ToString("X2"));
        }

        void WriteEeprom(string cmd)
        {
            int address = Convert.ToInt32(cmd.Substring(6, 5), 16);
            string hex = cmd.Substring(12);
            for (int i = 0; i + 1 < hex.Length && address + i / 2 < Eeprom.Length; i += 2)
                Eeprom[address + i / 2] = Convert.ToByte(hex.Substring(i, 2), 16);
        }

        /// <summary>Reads the program's bytes and answers each line, or takes them as an image.</summary>
        public void Run(Pty pty)
        {
            output = pty;
            var line = new StringBuilder();
            bool afterCR = false;
            while (true)
            {
                if (imageName != null)
                {
                    // An image of known size ends with its last byte, else when the line is quiet.
                    int r = pty.ReadByte(imageSize >= 0 ? -1 : imageName == "bootcode" ? 50 : 500);
                    if (r == '\n' && afterCR && image.Count == 0) { afterCR = false; continue; }
                    if (r >= 0) image.Add((byte)r);
                    // The C161 bootloader hands shakes after every 64 KiB.
                    if (imageName == "flash161" && image.Count % 65536 == 0 && image.Count < imageSize) Send("P");
                    if ((r < 0 && image.Count > 0) || image.Count == imageSize) ImageReceived();
                    continue;
                }
                int b = pty.ReadByte();
                if (b == 0 && rxMode) { output.Write(new byte[] { 0 }); continue; }
                if (b == 0)
                {
                    // A zero byte wakes the C161 bootloader (after DOWNLOAD), which answers its ID
                    // and then takes the bootcode; the V850 and 78K bootloaders take it as a sync;
                    // the RX630 boot mode answers it (bit rate adjustment) and takes commands.
                    if (downloadMode && Get("bootloader", "") == "c161") { Send("\u00D5"); StartImage("bootcode", -1); }
                    if (downloadMode && Get("bootloader", "") == "rx630") { rxMode = true; output.Write(new byte[] { 0 }); }
                    continue;
                }
                if (frameImage != null && (b == 1 || b == 2)) { Frame(pty, b); continue; }
                if (rxMode) { RxCommand(pty, b); continue; }
                if (b == '\n' && afterCR) { afterCR = false; continue; }
                afterCR = b == '\r';
                if (b == '\r' || b == '\n') { Handle(line.ToString()); line.Clear(); }
                else line.Append((char)b);
            }
        }

        /// <summary>Stores an image the program sent and answers with its checksum.</summary>
        void ImageReceived()
        {
            string name = imageName;
            var data = image.ToArray();
            imageName = null;
            image.Clear();
            Console.Error.WriteLine("image " + name + " " + data.Length);
            if (name == "size161") { Send("H"); StartImage("flash161", data.Aggregate(0L, (s, b) => s * 256 + b)); return; }
            if (Has("corrupt") && data.Length > 0 && name != "bootcode") data[0] ^= 1;
            if (Has("store")) File.WriteAllBytes(Path.Combine(Get("store", ""), name + ".bin"), data);
            if (name == "bootcode") { Send("S"); StartImage("size161", 4); return; }
            Lines("CHK " + (data.Sum(b => b) & 0xFFFF).ToString("X4"));
        }

        public static int Main(string[] args)
        {
            var balance = new Balance(args);
            string link = balance.Get("link", null);
            if (link == null) { Console.Error.WriteLine(Usage); return 2; }
            using (var pty = new Pty(link))
                balance.Run(pty);
            return 0;
        }
    }
}
