/*
 * Tests MiraiSpeech against the SpeechLib stub by feeding it utterances through standard input. A
 * static constructor replaces Console.In with a queue-backed reader, and each line a test adds to
 * that queue becomes one utterance for the stub's recognizer thread. Events are collected into a
 * blocking collection and awaited with timeouts, so a missing event shows up as a false TryTake
 * rather than a hang.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using MiraiSpeechLib;
using Xunit;

public class MiraiSpeechTests
{
    /// <summary>Standard input as the recognizer reads it: the lines that a test says.</summary>
    class Microphone : TextReader
    {
        public readonly BlockingCollection<string> Lines = new BlockingCollection<string>();

        /// <summary>
        /// Take blocks until a line is queued, so the recognizer loop, which stops on a null line,
        /// waits here instead of ending.
        /// </summary>
        public override string ReadLine() { return Lines.Take(); }
    }

    static readonly Microphone microphone = new Microphone();

    static MiraiSpeechTests()
    {
        Console.SetIn(microphone);
    }

    [Fact]
    public void RaisesRecognitionForAHeardPhraseOnlyWhileEnabled()
    {
        var speech = new MiraiSpeech("SpeechGrammer.xml");
        var heard = new BlockingCollection<SKSpeechEventArgs>();
        speech.Recognition += (sender, e) => heard.Add(e);
        SKSpeechEventArgs args;

        speech.Enabled = false;
        microphone.Lines.Add("forward");
        // The half-second wait expects nothing to arrive, because a phrase heard while disabled
        // must be dropped.
        Assert.False(heard.TryTake(out args, 500));

        speech.Enabled = true;
        microphone.Lines.Add("nothing we know");
        microphone.Lines.Add("Daruma");
        Assert.True(heard.TryTake(out args, 5000));
        Assert.Equal(1, args.RecoCount);
        Assert.Equal(12, args.values[0]);
        Assert.Equal("code", args.ItemName[0]);
        Assert.Equal("Daruma", args.Words[0]);
        Assert.Equal("robot", args.RuleName);
        // The two enabled lines may yield only one event, so the unmatched line must raise no
        // Recognition.
        Assert.False(heard.TryTake(out args, 500));

        // A phrase with no semantic property and no child rule is raised with none.
        string plain = Path.GetTempFileName();
        File.WriteAllText(plain, "<GRAMMAR><RULE NAME=\"greeting\" TOPLEVEL=\"ACTIVE\">hello there</RULE></GRAMMAR>");
        var greeting = new MiraiSpeech(plain);
        greeting.Recognition += (sender, e) => heard.Add(e);
        greeting.Enabled = true;
        microphone.Lines.Add("hello there");
        Assert.True(heard.TryTake(out args, 5000));
        Assert.Equal(0, args.RecoCount);
        Assert.Equal("", args.RuleName);
        File.Delete(plain);

        Assert.Throws<FileNotFoundException>(() => new MiraiSpeech("NoSuchGrammar.xml"));
    }
}
