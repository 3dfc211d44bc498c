// The forms holder that ConverterPage's GetTrialSettingsValue and GetFormTrialReminder read the trial
// reminder from; it holds only that form.
namespace TrialServices
{
    internal static class TrialState
    {
        internal static readonly TrialForm u6Ix6Er3Jj = new TrialForm();

        internal sealed class TrialForm
        {
            /// <summary>A new reminder on each read, as FormMain makes one.</summary>
            internal VideoConverter.FormTrialReminder FormTrialReminder => new VideoConverter.FormTrialReminder();
        }
    }
}
