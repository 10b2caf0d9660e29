/*
 * Checks CardRead's conversions between hex text and bytes, in both directions and for single
 * digits.
 */
using NUnit.Framework;
using CpuComm;

// CardRead's hex conversions.
public class CardReadTests
{
    [Test]
    public void HexConversionsRoundTrip()
    {
        var bytes = CardRead.ToDigitsBytes("0A1bFF");
        Assert.AreEqual(new byte[] { 0x0A, 0x1B, 0xFF }, bytes);
        Assert.AreEqual("0A1BFF", CardRead.ToHexString(bytes));
        // An odd digit count is padded with a trailing zero, so "ABC" gives AB, C0.
        Assert.AreEqual(new byte[] { 0xAB, 0xC0 }, CardRead.ToDigitsBytes("ABC"));
        Assert.AreEqual("07", CardRead.byteHEX(7));
        Assert.AreEqual(0, CardRead.GetHexBitsValue((byte)'G'));
    }
}
