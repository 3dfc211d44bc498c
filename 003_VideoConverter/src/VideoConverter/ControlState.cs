namespace VideoConverter
{
    /// <summary>Mouse state of a skinned control.</summary>
    public enum ControlState
    {
        Normal,
        Hover,
        Pressed
    }
}
