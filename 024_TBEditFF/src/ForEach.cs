/*
 * Declares a public class whose only member is an empty parameterless constructor.
 */
using System.Windows.Forms;

using TalmeTix;

namespace TBEditFF
{
    public class ForEach
    {
        public ForEach()
        {
        }
    }
}
