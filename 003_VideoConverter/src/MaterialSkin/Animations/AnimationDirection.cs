/*
 * Four named directions that an animation can run in.
 */
namespace MaterialSkin.Animations
{
    public enum AnimationDirection
    {
        In,
        InOutIn,
        InOutOut,
        Out
    }
}
