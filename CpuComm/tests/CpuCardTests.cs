/*
 * Runs CardRead's external authentication and raw command calls against a reader opened through
 * hfrdapi.dll, each test on its own empty temporary card file. Setup saves the two environment
 * variables, points the card variable at the new file, clears the key, then opens the reader and
 * requires a zero result. Teardown restores both variables and deletes the file. Both tests end by
 * checking that a zero reader handle and a deleted card file each give an empty string.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using NUnit.Framework;
using CpuComm;

// CardRead's external authentication and commands, on the reader stand-in with a new blank
// card (an empty file named by HFRDAPI_CARD) whose external-authentication key is HFRDAPI_EXTKEY.
public class CpuCardTests
{
    [DllImport("hfrdapi.dll")]
    static extern int Sys_Open(ref IntPtr device, uint index, ushort vid, ushort pid);

    /// <summary>
    /// oldCard and oldKey hold the values from before each test, null if unset, so teardown can put
    /// them back.
    /// </summary>
    string card, oldCard, oldKey;
    IntPtr reader;

    [SetUp]
    public void PlaceABlankCard()
    {
        oldCard = Environment.GetEnvironmentVariable("HFRDAPI_CARD");
        oldKey = Environment.GetEnvironmentVariable("HFRDAPI_EXTKEY");
        card = Path.GetTempFileName();
        Environment.SetEnvironmentVariable("HFRDAPI_CARD", card);
        Environment.SetEnvironmentVariable("HFRDAPI_EXTKEY", null);
        Assert.AreEqual(0, Sys_Open(ref reader, 0, 1046, 0x8020));
    }

    [TearDown]
    public void PutBack()
    {
        Environment.SetEnvironmentVariable("HFRDAPI_CARD", oldCard);
        Environment.SetEnvironmentVariable("HFRDAPI_EXTKEY", oldKey);
        File.Delete(card);
    }

    [Test]
    public void ExtAuthenGivesTheCardsAnswerToTheKey()
    {
        Assert.AreEqual("9000", CardRead.ExtAuthen(reader, "FFFFFFFFFFFFFFFF", "0"));
        Assert.AreEqual("6300", CardRead.ExtAuthen(reader, "0123456789ABCDEF", "0"));
        Environment.SetEnvironmentVariable("HFRDAPI_EXTKEY", "00112233445566778899AABBCCDDEEFF");
        Assert.AreEqual("9000", CardRead.ExtAuthen(reader, "00112233445566778899AABBCCDDEEFF", "1"));
        Assert.AreEqual("6300", CardRead.ExtAuthen(reader, "FFFFFFFFFFFFFFFF", "1"));
        Assert.AreEqual("", CardRead.ExtAuthen(IntPtr.Zero, "00112233445566778899AABBCCDDEEFF", "1"));
        File.Delete(card);
        Assert.AreEqual("", CardRead.ExtAuthen(reader, "00112233445566778899AABBCCDDEEFF", "1"));
    }

    [Test]
    public void SendCommandGivesTheCardsAnswerInHex()
    {
        // The answer is 16 upper-case hex digits of data followed by 9000.
        StringAssert.IsMatch("^[0-9A-F]{16}9000$", CardRead.SendCommand(reader, "0084000008"));
        Assert.AreEqual("6D00", CardRead.SendCommand(reader, "00A4040000"));
        // a command over 127 bytes goes out whole
        Assert.AreEqual("6D00", CardRead.SendCommand(reader, "00A40400" + new string('0', 252)));
        Assert.AreEqual("", CardRead.SendCommand(IntPtr.Zero, "0084000008"));
        File.Delete(card);
        Assert.AreEqual("", CardRead.SendCommand(reader, "0084000008"));
    }
}
