// Stand-in for SpeechLib, the automation types of Windows' speech API (SAPI): a COM library and a
// recognizer host that are not here. It holds only the members that the two MiraiSpeech files use.
// It reads SAPI's XML grammar format (GRAMMAR, RULE with NAME, TOPLEVEL and ID, RULEREF, L with
// PROPNAME, P with VAL), keeps each rule's state and matches phrases against the active top-level
// rules. The shared recognizer hears typed text instead of sound: each line on the program's
// standard input is one utterance.
namespace SpeechLib
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading;
    using System.Xml.Linq;

    public enum SpeechRuleState { SGDSInactive = 0, SGDSActive = 1 }

    public enum SpeechRecognitionType { SRTStandard = 0 }

    public enum SpeechLoadOption { SLOStatic = 0, SLODynamic = 1 }

    public delegate void RecognitionEventHandler(int StreamNumber, object StreamPosition, SpeechRecognitionType RecognitionType, ISpeechRecoResult Result);
    public delegate void HypothesisEventHandler(int StreamNumber, object StreamPosition, ISpeechRecoResult Result);
    public delegate void FalseRecognitionEventHandler(int StreamNumber, object StreamPosition, ISpeechRecoResult Result);

    /// <summary>A recognition context on the shared recognizer.</summary>
    public class SpSharedRecoContext
    {
        public event RecognitionEventHandler Recognition;
        /// <summary>
        /// This stub never raises Hypothesis, unlike SAPI, which raises it for partial results
        /// while an utterance is being recognized.
        /// </summary>
        public event HypothesisEventHandler Hypothesis;
        public event FalseRecognitionEventHandler FalseRecognition;

        static readonly List<SpSharedRecoContext> contexts = new List<SpSharedRecoContext>();
        static Thread recognizer;

        readonly List<ISpeechRecoGrammar> grammars = new List<ISpeechRecoGrammar>();
        readonly SynchronizationContext creator;
        int position;

        /// <summary>
        /// Events come on the thread that created the context, through its SynchronizationContext.
        /// </summary>
        public SpSharedRecoContext()
        {
            creator = SynchronizationContext.Current ?? new SynchronizationContext();
            lock (contexts)
            {
                contexts.Add(this);
                if (recognizer == null)
                {
                    recognizer = new Thread(Listen) { IsBackground = true, Name = "recognizer" };
                    recognizer.Start();
                }
            }
        }

        /// <summary>The shared recognizer: hands each line of standard input to every context.</summary>
        static void Listen()
        {
            string line;
            while ((line = Console.In.ReadLine()) != null)
            {
                string heard = line;
                lock (contexts)
                {
                    foreach (SpSharedRecoContext context in contexts)
                    {
                        try
                        {
                            context.creator.Post(_ => context.Hear(heard), null);
                        }
                        catch (Exception)
                        {
                            // The thread that created that context has gone.
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Matches an utterance against the active rules: Recognition for a phrase of theirs,
        /// FalseRecognition for anything else, nothing while no rule is active.
        /// </summary>
        void Hear(string line)
        {
            List<ISpeechRecoGrammar> listening = grammars.Where(g => g.Listening).ToList();
            if (listening.Count == 0) return;
            string[] words = ISpeechRecoGrammar.Words(line);
            ISpeechPhraseInfo phrase = listening.Select(g => g.Match(words)).FirstOrDefault(p => p != null);
            position++;
            if (phrase == null)
            {
                FalseRecognitionEventHandler handler = FalseRecognition;
                if (handler != null)
                    handler(1, position, new ISpeechRecoResult(new ISpeechPhraseInfo(words, null, new List<ISpeechPhraseProperty>())));
            }
            else
            {
                RecognitionEventHandler handler = Recognition;
                if (handler != null)
                    handler(1, position, SpeechRecognitionType.SRTStandard, new ISpeechRecoResult(phrase));
            }
        }

        /// <summary>
        /// GrammarId is ignored in this stub, unlike SAPI, which uses it to identify the grammar in
        /// results.
        /// </summary>
        public ISpeechRecoGrammar CreateGrammar(object GrammarId = null)
        {
            var grammar = new ISpeechRecoGrammar();
            grammars.Add(grammar);
            return grammar;
        }
    }

    public class ISpeechRecoGrammar
    {
        readonly Dictionary<string, XElement> rules = new Dictionary<string, XElement>(StringComparer.OrdinalIgnoreCase);
        readonly HashSet<XElement> active = new HashSet<XElement>();

        IEnumerable<XElement> TopLevel
        {
            get { return rules.Values.Where(r => r.Attribute("TOPLEVEL") != null); }
        }

        /// <summary>
        /// LoadOption is ignored in this stub, unlike SAPI, where the static or dynamic choice
        /// decides whether the loaded rules can be changed afterwards.
        /// </summary>
        public void CmdLoadFromFile(string FileName, SpeechLoadOption LoadOption = SpeechLoadOption.SLOStatic)
        {
            rules.Clear();
            active.Clear();
            foreach (XElement rule in XDocument.Load(FileName).Root.Elements("RULE"))
            {
                rules[(string)rule.Attribute("NAME")] = rule;
            }
            active.UnionWith(TopLevel.Where(r => string.Equals((string)r.Attribute("TOPLEVEL"), "ACTIVE", StringComparison.OrdinalIgnoreCase)));
        }

        /// <summary>Rule id 0 sets every top-level rule; another id sets the rule with that ID.</summary>
        public void CmdSetRuleIdState(int RuleId, SpeechRuleState State)
        {
            foreach (XElement rule in TopLevel.Where(r => RuleId == 0 || (int?)r.Attribute("ID") == RuleId).ToList())
            {
                if (State == SpeechRuleState.SGDSActive) active.Add(rule); else active.Remove(rule);
            }
        }

        internal bool Listening
        {
            get { return active.Count > 0; }
        }

        /// <summary>The phrase that the words make under an active top-level rule, or null.</summary>
        internal ISpeechPhraseInfo Match(string[] words)
        {
            foreach (XElement rule in active)
            {
                foreach (Way way in Sequence(rule.Nodes().ToList(), 0, words, new Way(0, new List<ISpeechPhraseProperty>(), new List<ISpeechPhraseRule>())))
                {
                    if (way.Pos == words.Length)
                        return new ISpeechPhraseInfo(words, new ISpeechPhraseRule((string)rule.Attribute("NAME"), way.Rules), way.Props);
                }
            }
            return null;
        }

        /// <summary>A partial match: the next word to read, the properties and the rules passed.</summary>
        sealed class Way
        {
            public readonly int Pos;
            public readonly List<ISpeechPhraseProperty> Props;
            public readonly List<ISpeechPhraseRule> Rules;

            public Way(int pos, List<ISpeechPhraseProperty> props, List<ISpeechPhraseRule> rules)
            {
                Pos = pos;
                Props = props;
                Rules = rules;
            }
        }

        IEnumerable<Way> Sequence(IList<XNode> nodes, int index, string[] words, Way at)
        {
            if (index == nodes.Count)
            {
                yield return at;
                yield break;
            }
            foreach (Way way in Node(nodes[index], words, at))
                foreach (Way rest in Sequence(nodes, index + 1, words, way))
                    yield return rest;
        }

        IEnumerable<Way> Node(XNode node, string[] words, Way at)
        {
            var text = node as XText;
            if (text != null)
            {
                string[] said = Words(text.Value);
                if (at.Pos + said.Length <= words.Length && said.Select((w, i) => string.Equals(w, words[at.Pos + i], StringComparison.OrdinalIgnoreCase)).All(same => same))
                    yield return new Way(at.Pos + said.Length, at.Props, at.Rules);
                yield break;
            }
            var element = node as XElement;
            if (element == null) yield break;
            switch (element.Name.LocalName)
            {
                case "L":
                    foreach (XElement choice in element.Elements())
                        foreach (Way way in Node(choice, words, at))
                            yield return way;
                    break;
                case "RULEREF":
                    XElement rule;
                    string name = (string)element.Attribute("NAME");
                    if (!rules.TryGetValue(name, out rule)) yield break;
                    foreach (Way inner in Sequence(rule.Nodes().ToList(), 0, words, new Way(at.Pos, at.Props, new List<ISpeechPhraseRule>())))
                        yield return new Way(inner.Pos, inner.Props, new List<ISpeechPhraseRule>(at.Rules) { new ISpeechPhraseRule(name, inner.Rules) });
                    break;
                case "P":
                    XAttribute val = element.Attribute("VAL");
                    string propName = (string)element.Attribute("PROPNAME") ?? (string)element.Parent.Attribute("PROPNAME");
                    foreach (Way way in Sequence(element.Nodes().ToList(), 0, words, at))
                    {
                        if (val == null || propName == null) yield return way;
                        else yield return new Way(way.Pos, new List<ISpeechPhraseProperty>(way.Props) { new ISpeechPhraseProperty(propName, Value(val.Value), at.Pos, way.Pos - at.Pos) }, way.Rules);
                    }
                    break;
            }
        }

        static object Value(string val)
        {
            int number;
            return int.TryParse(val, out number) ? (object)number : val;
        }

        internal static string[] Words(string text)
        {
            return text.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
        }
    }

    public class ISpeechRecoResult
    {
        public ISpeechRecoResult(ISpeechPhraseInfo phraseInfo)
        {
            PhraseInfo = phraseInfo;
        }

        public ISpeechPhraseInfo PhraseInfo { get; private set; }
    }

    public class ISpeechPhraseInfo
    {
        readonly string[] words;

        internal ISpeechPhraseInfo(string[] words, ISpeechPhraseRule rule, List<ISpeechPhraseProperty> properties)
        {
            this.words = words;
            Rule = rule;
            Properties = new ISpeechPhraseProperties(properties);
        }

        public ISpeechPhraseRule Rule { get; private set; }

        public ISpeechPhraseProperties Properties { get; private set; }

        /// <summary>Elements words from StartElement on; -1 means to the end.</summary>
        public string GetText(int StartElement = 0, int Elements = -1, bool UseReplacements = true)
        {
            // UseReplacements is ignored in this stub, so the words come back exactly as heard,
            // unlike SAPI, which substitutes replacement text when it is true.
            IEnumerable<string> said = words.Skip(StartElement);
            return string.Join(" ", Elements < 0 ? said : said.Take(Elements));
        }
    }

    public class ISpeechPhraseRule
    {
        internal ISpeechPhraseRule(string name, List<ISpeechPhraseRule> children)
        {
            Name = name;
            Children = new ISpeechPhraseRules(children);
        }

        public string Name { get; private set; }

        public ISpeechPhraseRules Children { get; private set; }
    }

    /// <summary>A read-only list, as SAPI's collections give their items.</summary>
    public class SpeechList<T>
    {
        readonly List<T> items;

        internal SpeechList(List<T> items)
        {
            this.items = items;
        }

        public int Count
        {
            get { return items.Count; }
        }

        public T Item(int Index)
        {
            return items[Index];
        }
    }

    public class ISpeechPhraseRules : SpeechList<ISpeechPhraseRule>
    {
        internal ISpeechPhraseRules(List<ISpeechPhraseRule> rules) : base(rules) { }
    }

    public class ISpeechPhraseProperty
    {
        internal ISpeechPhraseProperty(string name, object value, int firstElement, int numberOfElements)
        {
            Name = name;
            Value = value;
            FirstElement = firstElement;
            NumberOfElements = numberOfElements;
        }

        public string Name { get; private set; }

        public object Value { get; private set; }

        /// <summary>The words of the phrase that the property covers.</summary>
        public int FirstElement { get; private set; }

        public int NumberOfElements { get; private set; }
    }

    public class ISpeechPhraseProperties : SpeechList<ISpeechPhraseProperty>
    {
        internal ISpeechPhraseProperties(List<ISpeechPhraseProperty> properties) : base(properties) { }
    }
}
