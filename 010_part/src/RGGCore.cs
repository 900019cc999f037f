using System;
using System.Runtime.InteropServices;

// The core of RandomGenerator: RGGClass is the generator's state and RGGCore holds its operator
// new/delete, constructor (Construct), destructor (Destroy) and generator (Generate).
// Generate builds a level in the 192,137-byte layout of 002 rmg's RandomMap: 128 x 128 heights as
// little-endian shorts, then 55-byte object records from byte 81987 (model, type, owner, -,
// x * 2, -, row * 2, ...), each row holding one y as the file stores it.

[StructLayout(LayoutKind.Explicit, Size = 104)]
internal unsafe struct RGGClass
{
	[FieldOffset(0)] public uint random;       // state of the generator's own random numbers
	[FieldOffset(4)] public int objects;       // object records in the level
	[FieldOffset(12)] public int symmetrical;  // option 2: nonzero mirrors the land into all four quarters
	[FieldOffset(16)] public int players;      // option 1: tribes, one reincarnation site each
	[FieldOffset(20)] public int optionCount;
	[FieldOffset(24)] public byte* level;      // LevelSize bytes
}

internal static unsafe class RGGCore
{
	internal const int LevelSize = 192137;
	internal const int ObjectStart = 81987;
	private const int RecordSize = 55;
	// MapPreviewDotNet reads 1024 records.
	private const int MaxObjects = 1024;

	public static void* @new(uint size)
	{
		byte* memory = (byte*)Marshal.AllocHGlobal((int)size);
		for (int i = 0; i < size; i++)
		{
			memory[i] = 0;
		}
		return memory;
	}

	public static void delete(void* memory)
	{
		if (memory != null)
		{
			Marshal.FreeHGlobal((IntPtr)memory);
		}
	}

	public static RGGClass* Construct(RGGClass* generator)
	{
		generator->optionCount = 2;
		generator->players = 4;
		generator->symmetrical = 0;
		generator->level = (byte*)@new(LevelSize);
		return generator;
	}

	public static void Destroy(RGGClass* generator)
	{
		delete(generator->level);
		generator->level = null;
	}

	/// <summary>
	/// The same seed and options give the same level. Player counts outside 0..4 become 4, as in
	/// RandomMap. Each tribe gets a site in its own quarter of the map, raised onto a flat hill;
	/// then come wildmen and trees on land, away from the sites.
	/// </summary>
	public static void Generate(RGGClass* generator, uint seed)
	{
		byte* level = generator->level;
		for (int i = 0; i < LevelSize; i++)
		{
			level[i] = 0;
		}
		generator->objects = 0;
		generator->random = (seed ^ 0x9E3779B9u) * 2654435761u;
		if (generator->random == 0)
		{
			generator->random = 1;
		}
		int players = generator->players < 0 || generator->players > 4 ? 4 : generator->players;
		bool mirror = generator->symmetrical != 0;

		int[] land = new int[128 * 128];
		int[] siteX = new int[4];
		int[] siteY = new int[4];
		int firstX = Next(generator, 16, 44);
		int firstY = Next(generator, 16, 44);
		for (int tribe = 0; tribe < players; tribe++)
		{
			int x = mirror ? firstX : Next(generator, 16, 44);
			int y = mirror ? firstY : Next(generator, 16, 44);
			siteX[tribe] = (tribe & 1) != 0 ? 127 - x : x;
			siteY[tribe] = (tribe & 2) != 0 ? 127 - y : y;
			Hill(land, siteX[tribe], siteY[tribe], 16, 500);
		}
		int hills = Next(generator, 10, 20);
		for (int i = 0; i < hills; i++)
		{
			Hill(land, Next(generator, 0, 127), Next(generator, 0, 127), Next(generator, 6, 24), Next(generator, 100, 500));
		}
		if (mirror)
		{
			for (int y = 0; y < 128; y++)
			{
				for (int x = 0; x < 128; x++)
				{
					land[y * 128 + x] = land[Math.Min(y, 127 - y) * 128 + Math.Min(x, 127 - x)];
				}
			}
		}
		// The square around a site takes the site's height, so the tribe starts on flat land.
		for (int tribe = 0; tribe < players; tribe++)
		{
			int height = land[siteY[tribe] * 128 + siteX[tribe]];
			for (int y = siteY[tribe] - 3; y <= siteY[tribe] + 3; y++)
			{
				for (int x = siteX[tribe] - 3; x <= siteX[tribe] + 3; x++)
				{
					land[y * 128 + x] = height;
				}
			}
		}
		for (int i = 0; i < land.Length; i++)
		{
			int height = Math.Min(land[i], 1023);
			level[i * 2] = (byte)height;
			level[i * 2 + 1] = (byte)(height >> 8);
		}

		for (int tribe = 0; tribe < players; tribe++)
		{
			AddObject(generator, siteX[tribe], siteY[tribe], 7, 1, tribe);
		}
		Scatter(generator, land, siteX, siteY, players, Next(generator, 10, 30), false);
		Scatter(generator, land, siteX, siteY, players, Next(generator, 100, 300), true);
	}

	// Wildmen (model 1, type 1) or trees (models 1 to 3, type 5) on land cells at least 6 cells
	// from every site; a cell is drawn up to 1000 times, then that object is left out.
	private static void Scatter(RGGClass* generator, int[] land, int[] siteX, int[] siteY, int players, int count, bool trees)
	{
		for (int i = 0; i < count; i++)
		{
			for (int attempt = 0; attempt < 1000; attempt++)
			{
				int x = Next(generator, 0, 127);
				int y = Next(generator, 0, 127);
				bool free = land[y * 128 + x] > 0;
				for (int tribe = 0; tribe < players; tribe++)
				{
					free &= Math.Abs(x - siteX[tribe]) > 5 || Math.Abs(y - siteY[tribe]) > 5;
				}
				if (free)
				{
					if (trees)
					{
						AddObject(generator, x, y, Next(generator, 1, 3), 5, 255);
					}
					else
					{
						AddObject(generator, x, y, 1, 1, 255);
					}
					break;
				}
			}
		}
	}

	// A dome of the given height and radius, added onto the land within the map's edges.
	private static void Hill(int[] land, int centreX, int centreY, int radius, int height)
	{
		for (int y = Math.Max(0, centreY - radius); y <= Math.Min(127, centreY + radius); y++)
		{
			for (int x = Math.Max(0, centreX - radius); x <= Math.Min(127, centreX + radius); x++)
			{
				int distance = (x - centreX) * (x - centreX) + (y - centreY) * (y - centreY);
				if (distance < radius * radius)
				{
					land[y * 128 + x] += height * (radius * radius - distance) / (radius * radius);
				}
			}
		}
	}

	private static void AddObject(RGGClass* generator, int x, int y, int model, int type, int owner)
	{
		if (generator->objects < MaxObjects)
		{
			byte* record = generator->level + ObjectStart + generator->objects * RecordSize;
			record[0] = (byte)model;
			record[1] = (byte)type;
			record[2] = (byte)owner;
			record[4] = (byte)(x * 2);
			record[6] = (byte)(y * 2);
			generator->objects++;
		}
	}

	// xorshift32; low to high, both included.
	private static int Next(RGGClass* generator, int low, int high)
	{
		uint state = generator->random;
		state ^= state << 13;
		state ^= state >> 17;
		state ^= state << 5;
		generator->random = state;
		return low + (int)(state % (uint)(high - low + 1));
	}
}
