/*
 * Declares CCom, an empty public class with no members or behavior.
 */
using System.Windows.Forms;

namespace GvLogPg
{
    public class CCom
    {
    }
}
