/*
 * Declares three break kinds as integer codes, with zero meaning none.
 */
namespace SELNORIAForeachCreator
{
    internal enum BREAK
    {
        NOBREAK = 0,
        PAGE = 1,
        SECTION = 2,
    }
}
