/*
 * Holds a single 256-entry byte table as a static readonly array on a struct that has no instance
 * fields. The struct's static constructor first forces the GisLayerIMG unit's class constructor
 * and then builds the array, so Table is set by the time any outside reader gets it. The array is
 * created once and reused by every lookup rather than rebuilt. With exactly 256 entries, every
 * possible byte value is a valid index, so a lookup by a byte can never go out of range.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;

namespace NibbleTables
{
	/// <summary>
	/// Size = 1 pins the struct at one byte even though it has no instance fields; Table is static
	/// and takes no room in any instance.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 1)]internal struct NibbleSwapLookup
	{
		/// <summary>
		/// readonly fixes only which array Table refers to; the elements can still be written.
		/// Because every reader shares this one array, a write would change lookups everywhere in
		/// the process.
		/// </summary>
		internal static readonly System.Byte[] Table;
		/// <summary>
		/// Runs once, on first access to Table. If it throws, every later access fails with
		/// TypeInitializationException instead of trying again.
		/// </summary>
		static NibbleSwapLookup()
		{
			// This happens before Table is assigned, so code reached from the GisLayerIMG class
			// constructor that reads Table on this thread finds it still null.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerIMG).TypeHandle);
			// The declared length and the number of listed values must both be 256, or the build
			// fails. Values fill slots strictly in the order written, starting at index 0, so
			// reordering or inserting a line shifts every later entry. The index comments beside
			// the values are only text and play no part in where a value lands.
			Table = new System.Byte[256] {
			/* 0 */ (byte)0x00, /* 16 */ (byte)0x10, /* 32 */ (byte)0x20, /* 48 */ (byte)0x30, /* 64 */ (byte)0x40, /* 80 */ (byte)0x50, /* 96 */ (byte)0x60, /* 112 */ (byte)0x70, 
			/* 128 */ (byte)0x80,/* 144 */ (byte)0x90,/* 160 */ (byte)0xA0,/* 176 */ (byte)0xB0,/* 192 */ (byte)0xC0,/* 208 */ (byte)0xD0,/* 224 */ (byte)0xE0,/* 240 */ (byte)0xF0,
            /* 1 */ (byte)0x01, /* 17 */ (byte)0x11, /* 33 */ (byte)0x21, /* 49 */ (byte)0x31, /* 65 */ (byte)0x41, /* 81 */ (byte)0x51, /* 97 */ (byte)0x61, /* 113 */ (byte)0x71, 
			/* 129 */ (byte)0x81,/* 145 */ (byte)0x91,/* 161 */ (byte)0xA1,/* 177 */ (byte)0xB1,/* 193 */ (byte)0xC1,/* 209 */ (byte)0xD1,/* 225 */ (byte)0xE1,/* 241 */ (byte)0xF1,
            /* 2 */ (byte)0x02, /* 18 */ (byte)0x12, /* 34 */ (byte)0x22, /* 50 */ (byte)0x32, /* 66 */ (byte)0x42, /* 82 */ (byte)0x52, /* 98 */ (byte)0x62, /* 114 */ (byte)0x72, 
			/* 130 */ (byte)0x82,/* 146 */ (byte)0x92,/* 162 */ (byte)0xA2,/* 178 */ (byte)0xB2,/* 194 */ (byte)0xC2,/* 210 */ (byte)0xD2,/* 226 */ (byte)0xE2,/* 242 */ (byte)0xF2,
            /* 3 */ (byte)0x03, /* 19 */ (byte)0x13, /* 35 */ (byte)0x23, /* 51 */ (byte)0x33, /* 67 */ (byte)0x43, /* 83 */ (byte)0x53, /* 99 */ (byte)0x63, /* 115 */ (byte)0x73, 
			/* 131 */ (byte)0x83,/* 147 */ (byte)0x93,/* 163 */ (byte)0xA3,/* 179 */ (byte)0xB3,/* 195 */ (byte)0xC3,/* 211 */ (byte)0xD3,/* 227 */ (byte)0xE3,/* 243 */ (byte)0xF3,
            /* 4 */ (byte)0x04, /* 20 */ (byte)0x14, /* 36 */ (byte)0x24, /* 52 */ (byte)0x34, /* 68 */ (byte)0x44, /* 84 */ (byte)0x54, /* 100 */ (byte)0x64, /* 116 */ (byte)0x74, 
			/* 132 */ (byte)0x84,/* 148 */ (byte)0x94,/* 164 */ (byte)0xA4,/* 180 */ (byte)0xB4,/* 196 */ (byte)0xC4,/* 212 */ (byte)0xD4,/* 228 */ (byte)0xE4,/* 244 */ (byte)0xF4,
            /* 5 */ (byte)0x05, /* 21 */ (byte)0x15, /* 37 */ (byte)0x25, /* 53 */ (byte)0x35, /* 69 */ (byte)0x45, /* 85 */ (byte)0x55, /* 101 */ (byte)0x65, /* 117 */ (byte)0x75, 
			/* 133 */ (byte)0x85,/* 149 */ (byte)0x95,/* 165 */ (byte)0xA5,/* 181 */ (byte)0xB5,/* 197 */ (byte)0xC5,/* 213 */ (byte)0xD5,/* 229 */ (byte)0xE5,/* 245 */ (byte)0xF5,
            /* 6 */ (byte)0x06, /* 22 */ (byte)0x16, /* 38 */ (byte)0x26, /* 54 */ (byte)0x36, /* 70 */ (byte)0x46, /* 86 */ (byte)0x56, /* 102 */ (byte)0x66, /* 118 */ (byte)0x76, 
			/* 134 */ (byte)0x86,/* 150 */ (byte)0x96,/* 166 */ (byte)0xA6,/* 182 */ (byte)0xB6,/* 198 */ (byte)0xC6,/* 214 */ (byte)0xD6,/* 230 */ (byte)0xE6,/* 246 */ (byte)0xF6,
            /* 7 */ (byte)0x07, /* 23 */ (byte)0x17, /* 39 */ (byte)0x27, /* 55 */ (byte)0x37, /* 71 */ (byte)0x47, /* 87 */ (byte)0x57, /* 103 */ (byte)0x67, /* 119 */ (byte)0x77, 
			/* 135 */ (byte)0x87,/* 151 */ (byte)0x97,/* 167 */ (byte)0xA7,/* 183 */ (byte)0xB7,/* 199 */ (byte)0xC7,/* 215 */ (byte)0xD7,/* 231 */ (byte)0xE7,/* 247 */ (byte)0xF7,
            /* 8 */ (byte)0x08, /* 24 */ (byte)0x18, /* 40 */ (byte)0x28, /* 56 */ (byte)0x38, /* 72 */ (byte)0x48, /* 88 */ (byte)0x58, /* 104 */ (byte)0x68, /* 120 */ (byte)0x78, 
			/* 136 */ (byte)0x88,/* 152 */ (byte)0x98,/* 168 */ (byte)0xA8,/* 184 */ (byte)0xB8,/* 200 */ (byte)0xC8,/* 216 */ (byte)0xD8,/* 232 */ (byte)0xE8,/* 248 */ (byte)0xF8,
            /* 9 */ (byte)0x09, /* 25 */ (byte)0x19, /* 41 */ (byte)0x29, /* 57 */ (byte)0x39, /* 73 */ (byte)0x49, /* 89 */ (byte)0x59, /* 105 */ (byte)0x69, /* 121 */ (byte)0x79, 
			/* 137 */ (byte)0x89,/* 153 */ (byte)0x99,/* 169 */ (byte)0xA9,/* 185 */ (byte)0xB9,/* 201 */ (byte)0xC9,/* 217 */ (byte)0xD9,/* 233 */ (byte)0xE9,/* 249 */ (byte)0xF9,
            /* 10 */ (byte)0x0A, /* 26 */ (byte)0x1A, /* 42 */ (byte)0x2A, /* 58 */ (byte)0x3A, /* 74 */ (byte)0x4A, /* 90 */ (byte)0x5A, /* 106 */ (byte)0x6A, /* 122 */ (byte)0x7A, 
			/* 138 */ (byte)0x8A,/* 154 */ (byte)0x9A,/* 170 */ (byte)0xAA,/* 186 */ (byte)0xBA,/* 202 */ (byte)0xCA,/* 218 */ (byte)0xDA,/* 234 */ (byte)0xEA,/* 250 */ (byte)0xFA,
            /* 11 */ (byte)0x0B, /* 27 */ (byte)0x1B, /* 43 */ (byte)0x2B, /* 59 */ (byte)0x3B, /* 75 */ (byte)0x4B, /* 91 */ (byte)0x5B, /* 107 */ (byte)0x6B, /* 123 */ (byte)0x7B, 
			/* 139 */ (byte)0x8B,/* 155 */ (byte)0x9B,/* 171 */ (byte)0xAB,/* 187 */ (byte)0xBB,/* 203 */ (byte)0xCB,/* 219 */ (byte)0xDB,/* 235 */ (byte)0xEB,/* 251 */ (byte)0xFB,
            /* 12 */ (byte)0x0C, /* 28 */ (byte)0x1C, /* 44 */ (byte)0x2C, /* 60 */ (byte)0x3C, /* 76 */ (byte)0x4C, /* 92 */ (byte)0x5C, /* 108 */ (byte)0x6C, /* 124 */ (byte)0x7C, 
			/* 140 */ (byte)0x8C,/* 156 */ (byte)0x9C,/* 172 */ (byte)0xAC,/* 188 */ (byte)0xBC,/* 204 */ (byte)0xCC,/* 220 */ (byte)0xDC,/* 236 */ (byte)0xEC,/* 252 */ (byte)0xFC,
            /* 13 */ (byte)0x0D, /* 29 */ (byte)0x1D, /* 45 */ (byte)0x2D, /* 61 */ (byte)0x3D, /* 77 */ (byte)0x4D, /* 93 */ (byte)0x5D, /* 109 */ (byte)0x6D, /* 125 */ (byte)0x7D, 
			/* 141 */ (byte)0x8D,/* 157 */ (byte)0x9D,/* 173 */ (byte)0xAD,/* 189 */ (byte)0xBD,/* 205 */ (byte)0xCD,/* 221 */ (byte)0xDD,/* 237 */ (byte)0xED,/* 253 */ (byte)0xFD,
            /* 14 */ (byte)0x0E, /* 30 */ (byte)0x1E, /* 46 */ (byte)0x2E, /* 62 */ (byte)0x3E, /* 78 */ (byte)0x4E, /* 94 */ (byte)0x5E, /* 110 */ (byte)0x6E, /* 126 */ (byte)0x7E, 
			/* 142 */ (byte)0x8E,/* 158 */ (byte)0x9E,/* 174 */ (byte)0xAE,/* 190 */ (byte)0xBE,/* 206 */ (byte)0xCE,/* 222 */ (byte)0xDE,/* 238 */ (byte)0xEE,/* 254 */ (byte)0xFE,
            /* 15 */ (byte)0x0F, /* 31 */ (byte)0x1F, /* 47 */ (byte)0x2F, /* 63 */ (byte)0x3F, /* 79 */ (byte)0x4F, /* 95 */ (byte)0x5F, /* 111 */ (byte)0x6F, /* 127 */ (byte)0x7F, 
			/* 143 */ (byte)0x8F,/* 159 */ (byte)0x9F,/* 175 */ (byte)0xAF,/* 191 */ (byte)0xBF,/* 207 */ (byte)0xCF,/* 223 */ (byte)0xDF,/* 239 */ (byte)0xEF,/* 255 */ (byte)0xFF};
		}
	}
}
