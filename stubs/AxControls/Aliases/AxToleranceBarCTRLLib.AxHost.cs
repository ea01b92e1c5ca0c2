// Stand-in glue: binds the wrapper's own "AxHost" (and AxHost.ConnectionPointCookie, ...) to the managed host
// AxControls.ManagedAxHost, since Mono's System.Windows.Forms.AxHost hosts no ActiveX control. Compiled into the wrapper.
namespace AxToleranceBarCTRLLib
{
    public abstract class AxHost : AxControls.ManagedAxHost
    {
        protected AxHost(string clsid) : base(clsid) { }
    }
}
