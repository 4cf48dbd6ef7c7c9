// Stand-in for the licence server's client library JaldaRel.Licensing.Wrapper. It always refuses:
// no key, setting or date makes it answer otherwise.
namespace JaldaRel.Licensing.Wrapper {
    public class CLib4Team {
        /// <summary>
        /// -1: no answer from the licence server.
        /// </summary>
        public int GetRest() {
            return -1;
        }
    }
}
