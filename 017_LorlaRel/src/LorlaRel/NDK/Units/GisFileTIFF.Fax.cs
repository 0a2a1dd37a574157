namespace LorlaRel.NDK.Units
{
	/// <summary>
	/// Lookup tables of the TIFF decoder's CCITT (fax) run decoding, built from the T.4 code words.
	/// Each table is indexed by the next bits of the input, first bit lowest (the decoder reverses
	/// the bytes of fill order 1), and gives for the code word there its run length or offset
	/// (rG4wInC14, ksGQwTO9O, N3B2r9nMG), its bit count (pLa1hIEkv, MnZ9uFr2k, QuEZWrwk5) and its
	/// kind (euj, CSNtgbkhA, QbE6p0A7F): 1 pass, 2 horizontal, 3 vertical 0, 4 vertical right,
	/// 5 vertical left, 6 extension, 7 white run, 8 black run, 9 white make-up, 10 black make-up,
	/// 11 make-up of either colour, 12 end of line; 0 no code word.
	/// </summary>
	public sealed partial class GisFileTIFF
	{
		private static readonly string[] whiteTerminating = {
			"00110101", "000111", "0111", "1000", "1011", "1100", "1110", "1111",
			"10011", "10100", "00111", "01000", "001000", "000011", "110100", "110101",
			"101010", "101011", "0100111", "0001100", "0001000", "0010111", "0000011", "0000100",
			"0101000", "0101011", "0010011", "0100100", "0011000", "00000010", "00000011", "00011010",
			"00011011", "00010010", "00010011", "00010100", "00010101", "00010110", "00010111", "00101000",
			"00101001", "00101010", "00101011", "00101100", "00101101", "00000100", "00000101", "00001010",
			"00001011", "01010010", "01010011", "01010100", "01010101", "00100100", "00100101", "01011000",
			"01011001", "01011010", "01011011", "01001010", "01001011", "00110010", "00110011", "00110100" };

		// runs 64, 128, ... 1728
		private static readonly string[] whiteMakeUp = {
			"11011", "10010", "010111", "0110111", "00110110", "00110111", "01100100", "01100101",
			"01101000", "01100111", "011001100", "011001101", "011010010", "011010011", "011010100", "011010101",
			"011010110", "011010111", "011011000", "011011001", "011011010", "011011011", "010011000", "010011001",
			"010011010", "011000", "010011011" };

		private static readonly string[] blackTerminating = {
			"0000110111", "010", "11", "10", "011", "0011", "0010", "00011",
			"000101", "000100", "0000100", "0000101", "0000111", "00000100", "00000111", "000011000",
			"0000010111", "0000011000", "0000001000", "00001100111", "00001101000", "00001101100", "00000110111", "00000101000",
			"00000010111", "00000011000", "000011001010", "000011001011", "000011001100", "000011001101", "000001101000", "000001101001",
			"000001101010", "000001101011", "000011010010", "000011010011", "000011010100", "000011010101", "000011010110", "000011010111",
			"000001101100", "000001101101", "000011011010", "000011011011", "000001010100", "000001010101", "000001010110", "000001010111",
			"000001100100", "000001100101", "000001010010", "000001010011", "000000100100", "000000110111", "000000111000", "000000100111",
			"000000101000", "000001011000", "000001011001", "000000101011", "000000101100", "000001011010", "000001100110", "000001100111" };

		private static readonly string[] blackMakeUp = {
			"0000001111", "000011001000", "000011001001", "000001011011", "000000110011", "000000110100", "000000110101", "0000001101100",
			"0000001101101", "0000001001010", "0000001001011", "0000001001100", "0000001001101", "0000001110010", "0000001110011", "0000001110100",
			"0000001110101", "0000001110110", "0000001110111", "0000001010010", "0000001010011", "0000001010100", "0000001010101", "0000001011010",
			"0000001011011", "0000001100100", "0000001100101" };

		// runs 1792, 1856, ... 2560 of either colour
		private static readonly string[] extendedMakeUp = {
			"00000001000", "00000001100", "00000001101", "000000010010", "000000010011", "000000010100", "000000010101",
			"000000010110", "000000010111", "000000011100", "000000011101", "000000011110", "000000011111" };

		public static ushort[] rG4wInC14 = new ushort[4096];
		public static byte[] pLa1hIEkv = new byte[4096];
		public static byte[] euj = new byte[4096];

		public static ushort[] ksGQwTO9O = new ushort[8192];
		public static byte[] MnZ9uFr2k = new byte[8192];
		public static byte[] CSNtgbkhA = new byte[8192];

		public static ushort[] N3B2r9nMG = new ushort[128];
		public static byte[] QuEZWrwk5 = new byte[128];
		public static byte[] QbE6p0A7F = new byte[128];

		private static readonly bool faxTablesBuilt = BuildFaxTables();

		// Fills every index whose lowest bits are the code word (its first bit lowest).
		private static void AddFaxCode(ushort[] _value, byte[] _width, byte[] _kind, string _code, int _run, byte _state)
		{
			int prefix = 0;
			for (int i = 0; i < _code.Length; i++)
				if (_code[i] == '1')
					prefix |= 1 << i;
			for (int index = prefix; index < _value.Length; index += 1 << _code.Length)
			{
				_value[index] = (ushort)_run;
				_width[index] = (byte)_code.Length;
				_kind[index] = _state;
			}
		}

		private static bool BuildFaxTables()
		{
			for (int run = 0; run < 64; run++)
			{
				AddFaxCode(rG4wInC14, pLa1hIEkv, euj, whiteTerminating[run], run, 7);
				AddFaxCode(ksGQwTO9O, MnZ9uFr2k, CSNtgbkhA, blackTerminating[run], run, 8);
			}
			for (int i = 0; i < whiteMakeUp.Length; i++)
			{
				AddFaxCode(rG4wInC14, pLa1hIEkv, euj, whiteMakeUp[i], (i + 1) * 64, 9);
				AddFaxCode(ksGQwTO9O, MnZ9uFr2k, CSNtgbkhA, blackMakeUp[i], (i + 1) * 64, 10);
			}
			for (int i = 0; i < extendedMakeUp.Length; i++)
			{
				AddFaxCode(rG4wInC14, pLa1hIEkv, euj, extendedMakeUp[i], 1792 + i * 64, 11);
				AddFaxCode(ksGQwTO9O, MnZ9uFr2k, CSNtgbkhA, extendedMakeUp[i], 1792 + i * 64, 11);
			}
			AddFaxCode(rG4wInC14, pLa1hIEkv, euj, "000000000001", 0, 12);
			AddFaxCode(ksGQwTO9O, MnZ9uFr2k, CSNtgbkhA, "000000000001", 0, 12);

			// two-dimensional modes; seven zeros start an end of line
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "0001", 0, 1);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "001", 0, 2);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "1", 0, 3);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "011", 1, 4);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "000011", 2, 4);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "0000011", 3, 4);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "010", 1, 5);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "000010", 2, 5);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "0000010", 3, 5);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "0000001", 0, 6);
			AddFaxCode(N3B2r9nMG, QuEZWrwk5, QbE6p0A7F, "0000000", 0, 12);
			return true;
		}
	}
}
