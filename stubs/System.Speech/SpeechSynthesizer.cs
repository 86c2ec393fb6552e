// Stand-in for System.Speech.Synthesis (Mono has no System.Speech): the members Publics.Acad
// calls, speaking nowhere.
namespace System.Speech.Synthesis
{
    public class SpeechSynthesizer : IDisposable
    {
        public void SpeakAsync(string textToSpeak) { }
        public void SpeakAsyncCancelAll() { }
        public void Dispose() { }
    }
}
