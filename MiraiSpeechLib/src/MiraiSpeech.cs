/*
 * Wraps a shared SAPI recognition context that has one grammar, loaded from a file at
 * construction. When the recognizer reports a phrase and the wrapper is enabled, each semantic
 * property's integer value, name and covered words are copied into an SKSpeechEventArgs, which is
 * then raised through Recognition. RecoEnabled starts false, so no events are forwarded until
 * Enabled is set to true.
 */
using System.Diagnostics;
using Microsoft.VisualBasic.CompilerServices;

namespace MiraiSpeechLib
{

	public class SKSpeechEventArgs : System.EventArgs
	{

		public int RecoCount;
		public string RuleName;
		public int[] values;
		public string[] Words;
		public string[] ItemName;
		public SKSpeechEventArgs(int Count)
		{
            RecoCount = 0;
            RuleName = "";
            // Each array gets Count + 1 slots while only indices 0 to Count - 1 are filled, so
            // with Count 3 the length is 4 and the last slot keeps 0 or null.
            values = new int[Count + 1];
            Words = new string[Count + 1];
            ItemName = new string[Count + 1];
			RecoCount = Count;
		}
	}

	public class MiraiSpeech
	{

        public event RecognitionEventHandler Recognition;
		public delegate void RecognitionEventHandler(object sender, SKSpeechEventArgs e);

		SpeechLib.SpSharedRecoContext objRecoContext;
		SpeechLib.ISpeechRecoGrammar grammar;

		bool RecoEnabled;

		public MiraiSpeech(string GrammarFile)
		{
			objRecoContext = new SpeechLib.SpSharedRecoContext();
			objRecoContext.Recognition += RecoContext_Recognition;
			objRecoContext.Hypothesis += RecoContext_Hypothesis;
			objRecoContext.FalseRecognition += RecoContext_FalseReco;
			grammar = objRecoContext.CreateGrammar(0);
			grammar.CmdLoadFromFile(GrammarFile, SpeechLib.SpeechLoadOption.SLOStatic);
		}

		public bool Enabled
		{
            get
            {
                return RecoEnabled;
            }
            set 
            {
                RecoEnabled = value;
                if (RecoEnabled){
                    // SAPI treats rule id 0 as all top-level rules, so this switches the whole
                    // grammar at once.
                    grammar.CmdSetRuleIdState(0, SpeechLib.SpeechRuleState.SGDSActive);
                }
                else{
                    grammar.CmdSetRuleIdState(0, SpeechLib.SpeechRuleState.SGDSInactive);
                }
            }
		}

		public void RecoContext_Hypothesis(int streamNumber, object streamPosition, SpeechLib.ISpeechRecoResult Result)
		{
		}

		public void RecoContext_FalseReco(int StreamNumber, object StreamPosition, SpeechLib.ISpeechRecoResult Result)
		{
		}

		public void RecoContext_Recognition(int StreamNumber, object StreamPosition, SpeechLib.SpeechRecognitionType RecognitionType, SpeechLib.ISpeechRecoResult Result)
		{
			// The shared context still raises events while disabled, so results are dropped here.
			if(!RecoEnabled) return;
			
			int pcount = Result.PhraseInfo.Properties.Count;
			//Alles Initialisieren:
			SKSpeechEventArgs speechArgs = new SKSpeechEventArgs(pcount);
			// A phrase may have no child rule: then an empty name.
			speechArgs.RuleName = Result.PhraseInfo.Rule.Children.Count > 0 ? Result.PhraseInfo.Rule.Children.Item(0).Name : "";
			
			Debug.WriteLine("1");
			for (int i = 0; i <= pcount - 1; i++)
            {
                // Conversions.ToInteger throws if a property value is not numeric, which aborts
                // the event before any handler runs.
                speechArgs.values[i] = Conversions.ToInteger(Result.PhraseInfo.Properties.Item(i).Value);
                speechArgs.ItemName[i] = Result.PhraseInfo.Properties.Item(i).Name;
                // The words that the property covers.
                speechArgs.Words[i] = Result.PhraseInfo.GetText(Result.PhraseInfo.Properties.Item(i).FirstElement, Result.PhraseInfo.Properties.Item(i).NumberOfElements, true);
			}

            // Copying the delegate first means an unsubscribe between the null check and the call
            // cannot cause a null invocation.
            var handler = Recognition;
            if (handler != null)
                handler(this, speechArgs);
			Debug.WriteLine("2");
		}
    }
}
