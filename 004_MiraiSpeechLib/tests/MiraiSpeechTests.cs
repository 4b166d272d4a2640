using System.IO;
using MiraiSpeechLib;
using Xunit;

public class MiraiSpeechTests
{
    [Fact]
    public void LoadsTheProgramsGrammarAndSwitchesIt()
    {
        var speech = new MiraiSpeech("SpeechGrammer.xml");
        speech.Enabled = true;
        Assert.True(speech.Enabled);
        speech.Enabled = false;
        Assert.False(speech.Enabled);
        Assert.Throws<FileNotFoundException>(() => new MiraiSpeech("NoSuchGrammar.xml"));
    }
}
