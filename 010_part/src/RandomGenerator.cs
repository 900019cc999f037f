/*
 * Wraps a natively allocated generator object. The constructor allocates 104 bytes and constructs
 * the object in place. generate then fills the object's level from a seed, and writeToBuffer
 * copies that level out. setOption and getOption access two int fields at fixed byte offsets.
 * Dispose destroys and frees the object.
 */
using System;
using System.Runtime.InteropServices;

public class RandomGenerator : IDisposable
{
	private const uint NativeSize = 104u;
	private const int SecondOptionOffset = 12;
	private const int FirstOptionOffset = 16;
	private const int OptionCountOffset = 20;

	private unsafe RGGClass* mrgg;

	public unsafe RandomGenerator()
	{
		RGGClass* instance = (RGGClass*)RGGCore.@new(NativeSize);
		bool constructed = false;
		RGGClass* generator;
		try
		{
			if (instance != null)
			{
				generator = RGGCore.Construct(instance);
			}
			else
			{
				generator = null;
			}
			constructed = true;
		}
		finally
		{
			// If RGGCore.Construct throws, constructed stays false and the raw allocation is deleted here
			// instead of leaking.
			if (!constructed)
			{
				RGGCore.delete(instance);
			}
		}
		mrgg = generator;
	}

	private unsafe void DestroyGenerator()
	{
		RGGClass* generator = mrgg;
		if (generator != null)
		{
			RGGCore.Destroy(generator);
			RGGCore.delete(generator);
			// Nulling the pointer makes a repeated Dispose a no-op.
			mrgg = null;
		}
	}

	public unsafe void generate(uint seed)
	{
		RGGCore.Generate(mrgg, seed);
	}

	// Copies the level of the last generate call (all zero before one) into buffer, up to its
	// length or the level's 192,137 bytes.
	public unsafe void writeToBuffer(byte[] buffer)
	{
		Marshal.Copy((IntPtr)mrgg->level, buffer, 0, Math.Min(buffer.Length, RGGCore.LevelSize));
	}

	public unsafe void setOption(int option, int value)
	{
		byte* generator = (byte*)mrgg;
		// The int at offset 20 caps the accepted option numbers; with a cap of 1, option 2 is
		// rejected; numbers above 2 pass the check but match no field.
		if (option <= *(int*)(generator + OptionCountOffset) && option > 0)
		{
			if (option == 1)
			{
				*(int*)(generator + FirstOptionOffset) = value;
			}
			else if (option == 2)
			{
				*(int*)(generator + SecondOptionOffset) = value;
			}
		}
	}

	public unsafe int getOption(int option)
	{
		byte* generator = (byte*)mrgg;
		if (option <= *(int*)(generator + OptionCountOffset) && option > 0)
		{
			if (option == 1)
			{
				return *(int*)(generator + FirstOptionOffset);
			}
			if (option == 2)
			{
				return *(int*)(generator + SecondOptionOffset);
			}
		}
		// Out-of-range options yield 0, indistinguishable from a stored zero.
		return 0;
	}

	protected virtual void Dispose(bool disposing)
	{
		// Only explicit disposal frees the native object; disposing false does nothing.
		if (disposing)
		{
			DestroyGenerator();
		}
	}

	public void Dispose()
	{
		Dispose(true);
		GC.SuppressFinalize(this);
	}
}
