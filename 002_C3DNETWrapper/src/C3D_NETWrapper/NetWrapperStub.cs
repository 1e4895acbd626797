/*
 * Placeholder class whose constructor does nothing and has no members.
 */
namespace C3D_NETWrapper
{
    public class NetWrapperStub
    {
        public NetWrapperStub()
        {
        }
    }
}
