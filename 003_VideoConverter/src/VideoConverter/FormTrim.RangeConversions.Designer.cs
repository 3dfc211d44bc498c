using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using AssemConverter.Media.FFMpeg;
using Framework.Extension;

namespace VideoConverter
{
    public partial class FormTrim : FormSkinFramePop
    {
        private static void ConvertRangesToHasItems(object sender, ConvertEventArgs args)
        {
            BindingList<ClipRange> ranges = args.Value as BindingList<ClipRange>;
            int count;
            if (ranges == null)
            {
                count = 0;
            }
            else
            {
                count = ranges.Count;
            }
            args.Value = count > 0;
        }

        private static void ConvertRangesToHasItemsSecondary(object sender, ConvertEventArgs args)
        {
            BindingList<ClipRange> ranges = args.Value as BindingList<ClipRange>;
            int count;
            if (ranges == null)
            {
                count = 0;
            }
            else
            {
                count = ranges.Count;
            }
            args.Value = count > 0;
        }

        private static ClipTime RangeToClipTime(ClipRange range)
        {
            ClipTime time = new ClipTime();
            time.start_time = checked(range.Location * 1000L);
            time.clip_duration = checked(range.Size * 1000L);
            return time;
        }

        private static ClipTime[] AddCutToSegments(ClipTime[] times, ClipRange range)
        {
            long segmentStart = times.Last().start_time;
            long cutStart = checked(range.Location * 1000L);

            if (segmentStart >= cutStart)
            {
                ClipTime open = new ClipTime();
                open.start_time = checked(range.Right * 1000L);
                return IEnumerableExt.SkipLast(times, 1).EndWith(new ClipTime[] { open }).ToArray();
            }

            ClipTime closed = new ClipTime();
            closed.start_time = segmentStart;
            closed.clip_duration = checked(cutStart - segmentStart);

            ClipTime next = new ClipTime();
            next.start_time = checked(range.Right * 1000L);

            return IEnumerableExt.SkipLast(times, 1).EndWith(new ClipTime[] { closed, next }).ToArray();
        }

        private static long GetRangeRight(ClipRange range)
        {
            return range.Right;
        }

        private static long GetRangeLeft(ClipRange range)
        {
            return range.Left;
        }

        private static IEnumerable<long> AppendRangeBounds(IEnumerable<long> result, ClipRange range)
        {
            return result.Concat(new long[] { range.Left, range.Right });
        }

        private static long IdentityPosition(long position)
        {
            return position;
        }

        private static ClipRange[] AddSegmentToRanges(ClipRange[] ranges, ClipTime time)
        {
            long rangeStart = ranges.Last().Left;
            long segmentStart = checked((long)Math.Round(time.start_time / 1000d));

            if (rangeStart < segmentStart)
            {
                ClipRange closed = new ClipRange();
                closed.Left = rangeStart;
                closed.Right = segmentStart;

                ClipRange next = new ClipRange();
                next.Left = checked((long)Math.Round((time.start_time + time.clip_duration) / 1000d));

                return IEnumerableExt.SkipLast(ranges, 1).EndWith(new ClipRange[] { closed, next }).ToArray();
            }

            ClipRange open = new ClipRange();
            open.Left = checked((long)Math.Round((time.start_time + time.clip_duration) / 1000d));
            return IEnumerableExt.SkipLast(ranges, 1).EndWith(new ClipRange[] { open }).ToArray();
        }

        private static ClipRange ClipTimeToRange(ClipTime time)
        {
            ClipRange range = new ClipRange();
            range.Left = checked((long)Math.Round(time.start_time / 1000d));
            range.Size = checked((long)Math.Round(time.clip_duration / 1000d));
            return range;
        }

        private static bool IsRightAfter(long right, long position)
        {
            return right > position;
        }

        private static bool IsLeftAfter(long left, long position)
        {
            return left > position;
        }

        private static bool RangeContains(ClipRange range, long position)
        {
            if (range.Left <= position)
            {
                return position < range.Right;
            }
            return false;
        }
    }
}
