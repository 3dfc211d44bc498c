namespace lluGSQ4VVZC4MXxa9gT
{
    internal partial class TsYVAeiw6u
    {
    }
}
