/*
 * Retunes the timer interval to the longest queued animation and collects the queued jobs for a
 * given target. Both methods lock the animation queue, so each reads it while no other locked
 * access can change it.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace MaterialSkin.Animations
{
    public sealed partial class AnimationManager : Timer
    {
        internal void SetupIncrement()
        {
            var list = this.animationQueue;
            lock (list)
            {
                // Highest Iterations among all queued jobs; it stays 0 when the queue is empty.
                uint num = 0u;
                foreach (var current in this.animationQueue)
                {
                    if (current.Value.Iterations > num)
                    {
                        num = current.Value.Iterations;
                    }
                }
                int num2 = (int)this.Interval;
                // Example: 600 iterations against a 17 ms interval gives 600 / 60 = 10, which is
                // above zero and 600 > 17, so the interval becomes 10 ms. Under 60 iterations this
                // branch is never taken.
                if (num / 60u > 0u && num > num2)
                {
                    base.Enabled = false;
                    base.Interval = (int)(num / 60u);
                    base.Enabled = true;
                }
                else
                {
                    if (base.Enabled && num < num2)
                    {
                        // Removing animate before re-enabling keeps the handler from being
                        // attached twice; it is re-added only when SkinManager.AnimationsEnabled.
                        base.Tick -= this.animate;
                        base.Enabled = false;
                        base.Interval = 17;
                        if (SkinManager.AnimationsEnabled)
                        {
                            base.Enabled = true;
                            base.Tick += this.animate;
                        }
                    }
                }
            }
        }
        internal List<KeyValuePair<object, AnimationManager.AnimationJob>> FindAllTargets(object target)
        {

            var list = animationQueue;
            lock (list)
            {
                var list2 = new List<KeyValuePair<object, AnimationManager.AnimationJob>>();
                foreach (var current in this.animationQueue)
                {
                    // Keys are typed object, so this is a reference comparison.
                    if (current.Key == target)
                    {
                        list2.Add(current);
                    }
                }
                // A new list is returned, so callers can use it after the lock is released.
                return list2;
            }
        }
    }
}
