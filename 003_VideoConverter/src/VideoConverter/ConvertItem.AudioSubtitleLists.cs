/*
 * Fills the audio and subtitle combo boxes of a conversion item from a TaskItem and selects the
 * entry that matches its task. Both methods clear the box, drop stale history entries, and stop
 * before filling if there is no task or that track is being set. Entries are added in a fixed
 * order: the task's external track, history, profile streams, then the Empty and New placeholders.
 * Selection relies on that order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Framework.Extension;
using VideoConverter.ProfileManager;
namespace VideoConverter
{
    public partial class ConvertItem: UserControl
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetAudio(TaskItem item)
        {
            cmbAudio.Items.Clear();
            if (item == null)
            {
                return;
            }
            // Snapshots the keys with ToArray before removing entries whose AudioInfo is null, so
            // the history is not enumerated while it shrinks. This pruning runs even when the
            // method returns early below.
            item.AudiosHistory.Keys.Where(x => x.AudioInfo == null).ToArray().ForEach(x => item.AudiosHistory.TryRemove(x, out _));
            if (item.Task == null || item.SettingTaskAudio)
            {
                return;
            }
            var task = item.Task;
            if (task.external_audioinfo != null)
            {
                var externalAudio = new ProfileAudio((ExternalAudioInfo)task.external_audioinfo);
                cmbAudio.Items.Add(externalAudio);
                // Leaves out any history entry equal to the external track, so it is not listed
                // twice after being placed at index 0.
                cmbAudio.Items.AddRange(item.AudiosHistory.Keys.Where(x => !Equals(x, externalAudio)).OfType<object>().ToArray());
            }
            else
            {
                cmbAudio.Items.AddRange(item.AudiosHistory.Keys.OfType<object>().ToArray());
            }
            if (item.InProfile != null && !(item.InProfile.Audios == null || item.InProfile.Audios.Length == 0))
            {
                cmbAudio.Items.AddRange(item.InProfile.Audios.SelectMany(x => x.StreamInfos).OfType<object>().ToArray());
            }
            // Audio-only output gets neither placeholder, so the list may end with a profile
            // stream.
            if (!item.IsToAudio)
            {
                cmbAudio.Items.AddRange(new object[]{ProfileAudio.Empty, ProfileAudio.New});
            }
            if (task.external_audioinfo != null)
            {
                cmbAudio.SelectedIndex = 0;
                return;
            }
            // A stream of -1 picks the second-to-last entry, which is Empty when Empty and New
            // were appended. Clamp keeps a short list from going below 0.
            if (task.audio_stream == -1)
            {
                cmbAudio.SelectedIndex = (cmbAudio.Items.Count - 2).Clamp(0, cmbAudio.Items.Count - 1);
                return;
            }
            // The index counts only the StreamInfo entries. If no stream has the task's
            // audio_stream Index, the box is left with no selection.
            var selected = cmbAudio.Items.OfType<StreamInfo>().Select((audioInfo, index) => new { audioInfo, index }).FirstOrDefault(x => x.audioInfo.Index == task.audio_stream);
            if (selected == null)
            {
                return;
            }
            // Shifts the stream position past the non-placeholder ProfileAudio entries added ahead
            // of the streams. For example, with two history entries and streams of Index 1 and 3,
            // audio_stream 3 gives 1 + 2 = 3.
            cmbAudio.SelectedIndex = (selected.index + cmbAudio.Items.OfType<ProfileAudio>().Count(x => x != ProfileAudio.Empty && x != ProfileAudio.New)).Clamp(0, cmbAudio.Items.Count - 1);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetSubtitle(TaskItem item)
        {
            cmbSubtitle.Items.Clear();
            if (item == null)
            {
                return;
            }
            // Same pruning as for audio, for subtitle history entries whose SubInfo is null.
            item.SubtitlesHistory.Keys.Where(x => x.SubInfo == null).ToArray().ForEach(x => item.SubtitlesHistory.TryRemove(x, out _));
            if (item.Task == null || item.SettingTaskSubtitle)
            {
                return;
            }
            var task = item.Task;
            if (task.sub_info != null)
            {
                var subtitle = new ProfileSubtitle((SubtitleInfo)task.sub_info);
                cmbSubtitle.Items.Add(subtitle);
                cmbSubtitle.Items.AddRange(item.SubtitlesHistory.Keys.Where(x => !Equals(x, subtitle)).OfType<object>().ToArray());
            }
            else
            {
                cmbSubtitle.Items.AddRange(item.SubtitlesHistory.Keys.OfType<object>().ToArray());
            }
            if (item.InProfile != null && !(item.InProfile.Subtitles == null || item.InProfile.Subtitles.Length == 0))
            {
                cmbSubtitle.Items.AddRange(item.InProfile.Subtitles.SelectMany(x => x.StreamInfos).OfType<object>().ToArray());
            }
            // Unlike audio, Empty is always offered here, and only New depends on IsToAudio.
            cmbSubtitle.Items.Add(ProfileSubtitle.Empty);
            if (!item.IsToAudio)
            {
                cmbSubtitle.Items.Add(ProfileSubtitle.New);
            }
            if (task.sub_info != null)
            {
                cmbSubtitle.SelectedIndex = 0;
                return;
            }
            if (task.subtitle_stream == -1)
            {
                // When New is present, Count - 2 lands on Empty. For audio-only output it lands on
                // the entry just before Empty.
                cmbSubtitle.SelectedIndex = (cmbSubtitle.Items.Count - 2).Clamp(0, cmbSubtitle.Items.Count - 1);
                return;
            }
            var selected = cmbSubtitle.Items.OfType<StreamInfo>().Select((subInfo, index) => new { subInfo, index }).FirstOrDefault(x => x.subInfo.Index == task.subtitle_stream);
            if (selected == null)
            {
                return;
            }
            // Uses the same offset as the audio case: stream position plus the count of
            // non-placeholder ProfileSubtitle entries.
            cmbSubtitle.SelectedIndex = (selected.index + cmbSubtitle.Items.OfType<ProfileSubtitle>().Count(x => x != ProfileSubtitle.Empty && x != ProfileSubtitle.New)).Clamp(0, cmbSubtitle.Items.Count - 1);
        }
    }
}
