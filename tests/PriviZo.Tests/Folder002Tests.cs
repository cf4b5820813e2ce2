/*
 * Tests the Android channel's stream helpers. Written serializes any IStreamData into a
 * ByteReader, so each test writes with one side and parses with the other. The tests check
 * NotifyEventArgs on an error reply and on other replies, and a StreamDataList round trip.
 */
using System.IO;
using System.Net.Sockets;
using PriviZo.Platform.Android.AndroidInterface;
using Xunit;

public class Folder002Tests
{
    /// <summary>
    /// A minimal IStreamData holding one Int32, so the list test can check count and order with no
    /// other payload.
    /// </summary>
    private class Item : IStreamData
    {
        public int Value;
        public void ToStream(ByteWriter writer) { writer.Write(Value); }
        public void FromStream(ByteReader reader) { Value = reader.ReadInt32(); }
    }

    private static ByteReader Written(IStreamData data)
    {
        // ToStream fills a fresh writer; its bytes are copied into a reader that starts at offset
        // 0. The cast requires the writer's BaseStream to be a MemoryStream.
        var writer = new ByteWriter();
        data.ToStream(writer);
        return new ByteReader(((MemoryStream)writer.BaseStream).ToArray());
    }

    [Fact]
    public void NotifyEventArgsParsesAnErrorReply()
    {
        var args = new NotifyEventArgs(SocketError.Success, Written(new ChannelException((int)AndroidErrorCode.CantWriteFile, "cannot write")));

        Assert.Equal((int)AndroidErrorCode.CantWriteFile, args.ChannelError.ErrorCode);
        Assert.Equal("cannot write", args.ChannelError.Message);
        // The test expects parsing the error reply to consume the reader completely.
        Assert.Equal(0, args.Reader.Available);
    }

    [Fact]
    public void NotifyEventArgsLeavesOtherRepliesUnread()
    {
        // These nine bytes do not form an error reply. The test expects no ChannelError and all 9
        // bytes still unread, so the caller can parse them itself.
        var args = new NotifyEventArgs(SocketError.Success, new ByteReader(new byte[] { 0x45, 0x72, 1, 2, 3, 4, 5, 6, 7 }));

        Assert.Null(args.ChannelError);
        Assert.Equal(9, args.Reader.Available);
        // A failed socket with a null reader yields a null ChannelError rather than an exception.
        Assert.Null(new NotifyEventArgs(SocketError.ConnectionReset, null).ChannelError);
    }

    [Fact]
    public void StreamDataListReadsBackWhatItWrote()
    {
        var list = new StreamDataList<Item> { new Item { Value = 1 }, new Item { Value = 2 }, new Item { Value = 3 } };
        var read = new StreamDataList<Item>();

        read.FromStream(Written(list));

        Assert.Equal(new[] { 1, 2, 3 }, read.ConvertAll(i => i.Value));
    }
}
