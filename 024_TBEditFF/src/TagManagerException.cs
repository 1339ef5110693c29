using System;

namespace TBEditFF
{
    /// <summary>
    /// An Exception type whose message is always "Tag Invalid".
    /// </summary>
    public class TagManagerException : Exception
    {
        public TagManagerException() : base("Tag Invalid") { }
    }
}
