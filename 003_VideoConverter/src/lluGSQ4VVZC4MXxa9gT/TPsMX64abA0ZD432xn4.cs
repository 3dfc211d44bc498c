namespace lluGSQ4VVZC4MXxa9gT
{
    internal partial class TPsMX64abA0ZD432xn4
    {
    }
}
