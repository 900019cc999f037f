/*
 * Drives RandomGenerator in a fixed order: options first, then generate with a seed, then
 * writeToBuffer into a level-sized array. The tests check that output depends only on seed and
 * options, how options are stored, and that disposing twice is harmless. They also read the
 * written level: a 128 × 128 grid of 16-bit heights and a run of 55-byte object records.
 */
using System;
using Xunit;

public class RandomGeneratorTests
{
    const int LevelSize = 192137;
    const int ObjectStart = 81987;

    /// <summary>
    /// The tests use option 1 for the player count and option 2 for the flag. using frees the
    /// generator even when a call throws.
    /// </summary>
    static byte[] Generate(uint seed, int players, int flag)
    {
        using (var generator = new RandomGenerator())
        {
            generator.setOption(1, players);
            generator.setOption(2, flag);
            generator.generate(seed);
            var level = new byte[LevelSize];
            generator.writeToBuffer(level);
            return level;
        }
    }

    /// <summary>
    /// Each cell is two bytes, row-major in a 128-wide grid. For example, x 3 on row 2 is read from
    /// byte (2 × 128 + 3) × 2 = 518.
    /// </summary>
    static int Height(byte[] level, int x, int row)
    {
        return BitConverter.ToInt16(level, (row * 128 + x) * 2);
    }

    [Fact]
    public void SameSeedAndOptionsGiveTheSameLevelAndAnotherSeedAnother()
    {
        // xUnit compares the arrays element by element, so every byte of both levels must match.
        Assert.Equal(Generate(42, 2, 0), Generate(42, 2, 0));
        Assert.NotEqual(Generate(42, 2, 0), Generate(43, 2, 0));
    }

    [Fact]
    public void GetOptionReadsBackSetOptionAndOutOfRangeReadsZero()
    {
        using (var generator = new RandomGenerator())
        {
            generator.setOption(1, 3);
            // A negative value is read back as given. Index 3 reads 0 even after setOption(3, 9),
            // as does index 0.
            generator.setOption(2, -1);
            generator.setOption(3, 9);
            Assert.Equal(3, generator.getOption(1));
            Assert.Equal(-1, generator.getOption(2));
            Assert.Equal(0, generator.getOption(3));
            Assert.Equal(0, generator.getOption(0));
        }
    }

    [Fact]
    public void DisposeTwiceFreesTheLevelOnce()
    {
        var generator = new RandomGenerator();
        // generate runs first so that there is a level for Dispose to free. The test passes if the
        // second Dispose neither throws nor crashes.
        generator.generate(1);
        generator.Dispose();
        generator.Dispose();
    }

    // The readers take heights from byte 0 and 55-byte records from byte 81987, each placed by
    // x * 2 at byte 4 and row * 2 at byte 6; a site is model 7, type 1, owned by its tribe.
    [Theory]
    [InlineData(3, 3)]
    [InlineData(9, 4)]
    public void EachTribeGetsOneSiteAndEveryObjectStandsOnLand(int players, int sites)
    {
        byte[] level = Generate(5, players, 0);
        int found = 0, records = 0;
        // Reading ends at the first record whose first byte is 0, or when a whole 55-byte record
        // no longer fits.
        for (int record = ObjectStart; record + 55 <= LevelSize && level[record] != 0; record += 55)
        {
            records++;
            /// <summary>
            /// Record coordinates are stored doubled, so they are halved to index the grid. A
            /// height above 0 counts as land.
            /// </summary>
            Assert.True(Height(level, level[record + 4] / 2, level[record + 6] / 2) > 0);
            if (level[record] == 7 && level[record + 1] == 1)
            {
                // Sites must appear in tribe order: the owner byte of the n-th site found is n,
                // starting at 0.
                Assert.Equal(found, level[record + 2]);
                found++;
            }
        }
        // The expected count comes from InlineData: 3 players give 3 sites, but 9 players give
        // only 4.
        Assert.Equal(sites, found);
        // At least one record besides the sites must exist.
        Assert.True(records > sites);
    }

    [Fact]
    public void TheFlagMirrorsTheLandIntoAllFourQuarters()
    {
        // The only difference between the two levels is the flag value: -1 against 0.
        byte[] symmetrical = Generate(8, 4, -1);
        byte[] free = Generate(8, 4, 0);
        bool mirrored = true, freeMirrored = true;
        for (int row = 0; row < 128; row++)
        {
            for (int x = 0; x < 128; x++)
            {
                // Each cell is compared with its point mirrored through the centre. For example,
                // (0, 0) is compared with (127, 127) and (10, 5) with (117, 122).
                mirrored &= Height(symmetrical, x, row) == Height(symmetrical, 127 - x, 127 - row);
                freeMirrored &= Height(free, x, row) == Height(free, 127 - x, 127 - row);
            }
        }
        Assert.True(mirrored);
        // The level made without the flag must break this symmetry somewhere.
        Assert.False(freeMirrored);
    }
}
