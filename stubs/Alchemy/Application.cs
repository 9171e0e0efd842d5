// Stand-in for Alchemy.Application, the interop type of the Alchemy authentication component: a
// COM class outside this suite that cannot be had here. It lets StartAuApi build; it does nothing.
namespace Alchemy
{
    public class Application
    {
    }
}
