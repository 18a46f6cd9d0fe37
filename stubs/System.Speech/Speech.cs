// Stand-in for System.Speech: speech synthesis and recognition on a machine that has no speech
// device. No recognizer is installed and there is no audio input, so the voice commands' code
// finds none and turns voice off; the synthesizer says nothing and returns.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;

namespace System.Speech.AudioFormat
{
    public enum AudioBitsPerSample { Eight = 8, Sixteen = 16 }
    public enum AudioChannel { Mono = 1, Stereo = 2 }
    public class SpeechAudioFormatInfo
    {
        public SpeechAudioFormatInfo(int samplesPerSecond, AudioBitsPerSample bitsPerSample, AudioChannel channel)
        { SamplesPerSecond = samplesPerSecond; BitsPerSample = (int)bitsPerSample; ChannelCount = (int)channel; }
        public int SamplesPerSecond { get; }
        public int BitsPerSample { get; }
        public int ChannelCount { get; }
    }
}

namespace System.Speech.Synthesis
{
    public enum VoiceGender { NotSet, Male, Female, Neutral }
    public enum VoiceAge { NotSet = 0, Child = 10, Teen = 15, Adult = 30, Senior = 65 }
    public enum SynthesizerState { Ready, Speaking, Paused }

    public class VoiceInfo
    {
        internal VoiceInfo(string name) { Name = name; }
        public string Name { get; }
        public CultureInfo Culture => CultureInfo.InvariantCulture;
        public VoiceGender Gender => VoiceGender.NotSet;
    }
    public class InstalledVoice { public VoiceInfo VoiceInfo { get; internal set; } public bool Enabled { get; set; } }

    public class Prompt
    {
        public Prompt(string textToSpeak) { Text = textToSpeak; }
        public Prompt(PromptBuilder builder) { Text = builder.ToString(); }
        internal string Text { get; }
        public bool IsCompleted { get; internal set; } = true;
    }

    public class PromptBuilder
    {
        readonly System.Text.StringBuilder text = new System.Text.StringBuilder();
        public PromptBuilder() { }
        public PromptBuilder(CultureInfo culture) { Culture = culture; }
        public CultureInfo Culture { get; set; }
        public void AppendText(string textToSpeak) => text.Append(textToSpeak);
        public void ClearContent() => text.Clear();
        public override string ToString() => text.ToString();
    }

    public class SpeakCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {
        internal SpeakCompletedEventArgs(Prompt prompt) : base(null, false, null) { Prompt = prompt; }
        public Prompt Prompt { get; }
    }
    public class SpeakStartedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {
        internal SpeakStartedEventArgs(Prompt prompt) : base(null, false, null) { Prompt = prompt; }
        public Prompt Prompt { get; }
    }

    /// <summary>A synthesizer with no voice installed: speaking takes no time and makes no sound.</summary>
    public sealed class SpeechSynthesizer : IDisposable
    {
        public int Rate { get; set; }
        public int Volume { get; set; } = 100;
        public SynthesizerState State => SynthesizerState.Ready;
        public VoiceInfo Voice { get; private set; }
        public event EventHandler<SpeakStartedEventArgs> SpeakStarted;
        public event EventHandler<SpeakCompletedEventArgs> SpeakCompleted;
        public ReadOnlyCollection<InstalledVoice> GetInstalledVoices() => new ReadOnlyCollection<InstalledVoice>(new List<InstalledVoice>());
        public ReadOnlyCollection<InstalledVoice> GetInstalledVoices(CultureInfo culture) => GetInstalledVoices();
        public void SelectVoice(string name) { throw new ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", nameof(name)); }
        public void SelectVoiceByHints(VoiceGender gender) { }
        public void SelectVoiceByHints(VoiceGender gender, VoiceAge age) { }
        public void SetOutputToDefaultAudioDevice() { }
        public void SetOutputToNull() { }
        public void Speak(string textToSpeak) => Speak(new Prompt(textToSpeak));
        public void Speak(PromptBuilder promptBuilder) => Speak(new Prompt(promptBuilder));
        public void Speak(Prompt prompt) { SpeakStarted?.Invoke(this, new SpeakStartedEventArgs(prompt)); SpeakCompleted?.Invoke(this, new SpeakCompletedEventArgs(prompt)); }
        public Prompt SpeakAsync(string textToSpeak) { var p = new Prompt(textToSpeak); Speak(p); return p; }
        public Prompt SpeakAsync(PromptBuilder promptBuilder) { var p = new Prompt(promptBuilder); Speak(p); return p; }
        public void SpeakAsync(Prompt prompt) => Speak(prompt);
        public void SpeakAsyncCancelAll() { }
        public void Pause() { }
        public void Resume() { }
        public void Dispose() { }
    }
}

namespace System.Speech.Recognition
{
    public enum RecognizeMode { Single, Multiple }
    public enum AudioState { Stopped, Silence, Speech }

    public class RecognizerInfo
    {
        internal RecognizerInfo() { }
        public string Id { get; internal set; }
        public string Name { get; internal set; }
        public string Description { get; internal set; }
        public CultureInfo Culture { get; internal set; }
    }

    public class Choices
    {
        readonly List<string> phrases = new List<string>();
        public Choices() { }
        public Choices(params string[] phrases) { Add(phrases); }
        public Choices(params GrammarBuilder[] alternateChoices) { foreach (var g in alternateChoices) phrases.Add(g.ToString()); }
        public void Add(params string[] phrases) => this.phrases.AddRange(phrases);
        public void Add(params GrammarBuilder[] alternateChoices) { foreach (var g in alternateChoices) phrases.Add(g.ToString()); }
        public GrammarBuilder ToGrammarBuilder() => new GrammarBuilder(this);
        internal IList<string> Phrases => phrases;
    }

    public class GrammarBuilder
    {
        readonly List<string> parts = new List<string>();
        public GrammarBuilder() { }
        public GrammarBuilder(string phrase) { Append(phrase); }
        public GrammarBuilder(Choices alternateChoices) { Append(alternateChoices); }
        public CultureInfo Culture { get; set; }
        public void Append(string phrase) => parts.Add(phrase);
        public void Append(Choices alternateChoices) => parts.Add("(" + string.Join("|", alternateChoices.Phrases) + ")");
        public void Append(GrammarBuilder builder) => parts.Add(builder.ToString());
        public void AppendDictation() => parts.Add("*");
        public override string ToString() => string.Join(" ", parts);
        public static implicit operator GrammarBuilder(Choices choices) => new GrammarBuilder(choices);
        public static implicit operator GrammarBuilder(string phrase) => new GrammarBuilder(phrase);
    }

    public class Grammar
    {
        protected Grammar() { }
        public Grammar(GrammarBuilder builder) { Rule = builder.ToString(); }
        public Grammar(string path) { Rule = path; }
        public string Name { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Loaded { get; internal set; }
        internal string Rule { get; set; }
    }
    public class DictationGrammar : Grammar { public DictationGrammar() { Rule = "*"; } public DictationGrammar(string topic) { Rule = topic; } }

    public class RecognizedWordUnit
    {
        public RecognizedWordUnit(string text, float confidence) { Text = text; Confidence = confidence; }
        public string Text { get; }
        public float Confidence { get; }
    }

    public class RecognizedPhrase
    {
        internal RecognizedPhrase(string text, float confidence)
        {
            Text = text; Confidence = confidence;
            var w = new List<RecognizedWordUnit>();
            foreach (var s in (text ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)) w.Add(new RecognizedWordUnit(s, confidence));
            Words = new ReadOnlyCollection<RecognizedWordUnit>(w);
        }
        public string Text { get; }
        public float Confidence { get; }
        public ReadOnlyCollection<RecognizedWordUnit> Words { get; }
        public Grammar Grammar { get; internal set; }
    }
    public class RecognitionResult : RecognizedPhrase { internal RecognitionResult(string text, float confidence) : base(text, confidence) { } }

    public class RecognitionEventArgs : EventArgs
    {
        internal RecognitionEventArgs(RecognitionResult result) { Result = result; }
        public RecognitionResult Result { get; }
    }
    public class SpeechRecognizedEventArgs : RecognitionEventArgs { internal SpeechRecognizedEventArgs(RecognitionResult r) : base(r) { } }
    public class SpeechHypothesizedEventArgs : RecognitionEventArgs { internal SpeechHypothesizedEventArgs(RecognitionResult r) : base(r) { } }
    public class SpeechRecognitionRejectedEventArgs : RecognitionEventArgs { internal SpeechRecognitionRejectedEventArgs(RecognitionResult r) : base(r) { } }
    public class SpeechDetectedEventArgs : EventArgs { public TimeSpan AudioPosition { get; internal set; } }
    public class RecognizeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {
        internal RecognizeCompletedEventArgs(RecognitionResult result, Exception error, bool cancelled) : base(error, cancelled, null) { Result = result; }
        public RecognitionResult Result { get; }
        public bool InitialSilenceTimeout { get; internal set; }
        public bool BabbleTimeout { get; internal set; }
    }
    public class LoadGrammarCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {
        internal LoadGrammarCompletedEventArgs(Grammar grammar) : base(null, false, null) { Grammar = grammar; }
        public Grammar Grammar { get; }
    }

    /// <summary>A recognition engine on a machine with no recognizer and no microphone.</summary>
    public class SpeechRecognitionEngine : IDisposable
    {
        readonly List<Grammar> grammars = new List<Grammar>();
        bool hasInput;
        public SpeechRecognitionEngine() { }
        public SpeechRecognitionEngine(RecognizerInfo recognizerInfo) { RecognizerInfo = recognizerInfo; }
        public SpeechRecognitionEngine(CultureInfo culture) { }
        public SpeechRecognitionEngine(string recognizerId) { }
        /// <summary>No speech recognizer is installed here.</summary>
        public static ReadOnlyCollection<RecognizerInfo> InstalledRecognizers() => new ReadOnlyCollection<RecognizerInfo>(new List<RecognizerInfo>());
        public RecognizerInfo RecognizerInfo { get; }
        public ReadOnlyCollection<Grammar> Grammars => grammars.AsReadOnly();
        public AudioState AudioState => AudioState.Stopped;
        public TimeSpan InitialSilenceTimeout { get; set; }
        public TimeSpan BabbleTimeout { get; set; }
        public TimeSpan EndSilenceTimeout { get; set; }

        public event EventHandler<SpeechRecognizedEventArgs> SpeechRecognized;
        public event EventHandler<SpeechHypothesizedEventArgs> SpeechHypothesized;
        public event EventHandler<SpeechRecognitionRejectedEventArgs> SpeechRecognitionRejected;
        public event EventHandler<SpeechDetectedEventArgs> SpeechDetected;
        public event EventHandler<RecognizeCompletedEventArgs> RecognizeCompleted;
        public event EventHandler<LoadGrammarCompletedEventArgs> LoadGrammarCompleted;

        /// <summary>There is no audio input device.</summary>
        public void SetInputToDefaultAudioDevice() { throw new InvalidOperationException("No audio input is supplied to this recognizer."); }
        public void SetInputToNull() { hasInput = false; }
        public void LoadGrammar(Grammar grammar) { grammar.Loaded = true; grammars.Add(grammar); }
        public void LoadGrammarAsync(Grammar grammar) { LoadGrammar(grammar); LoadGrammarCompleted?.Invoke(this, new LoadGrammarCompletedEventArgs(grammar)); }
        public void UnloadGrammar(Grammar grammar) { grammar.Loaded = false; grammars.Remove(grammar); }
        public void UnloadAllGrammars() { foreach (var g in grammars) g.Loaded = false; grammars.Clear(); }
        void NeedInput() { if (!hasInput) throw new InvalidOperationException("No audio input is supplied to this recognizer."); }
        public RecognitionResult Recognize() { NeedInput(); return null; }
        public void RecognizeAsync() => RecognizeAsync(RecognizeMode.Single);
        public void RecognizeAsync(RecognizeMode mode) => NeedInput();
        public void RecognizeAsyncCancel() { }
        public void RecognizeAsyncStop() { }
        public void Dispose() { }
    }
}
