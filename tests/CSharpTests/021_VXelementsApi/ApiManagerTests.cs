/*
 * Checks that VXelementsException gives each cause its own message and keeps the cause, and that
 * ApiManager.Connect reports why it fails as the registry entry and the scanner program change,
 * then notices when that program quits. ApiManagerTests runs in the "VX" collection, so it shares
 * one VxRig with the server tests, and whether the host process is running carries over between
 * them.
 */
using Microsoft.Win32;
using VXelementsApi;
using VXscanTests;
using Xunit;
using Cause = VXelementsApi.VXelementsException.Cause;

namespace VXelementsApiTests
{
    public class VXelementsExceptionTests
    {
        [Theory]
        [InlineData(Cause.NotInstalled, "installation of VXelements was not found")]
        [InlineData(Cause.NotStarted, "failed to connect")]
        [InlineData(Cause.NotConnected, "not connected")]
        [InlineData(Cause.ClientVersionIncompatible, "incompatible")]
        [InlineData((Cause)9, "installation of VXelements was not found")]
        public void The_exception_message_tells_its_cause(Cause cause, string words)
        {
            VXelementsException e = new VXelementsException(cause);
            Assert.Contains(words, e.Message);
            Assert.Equal(cause, e.ExceptionCause);
        }
    }

    [Collection("VX")]
    public class ApiManagerTests
    {
        readonly VxRig rig;

        public ApiManagerTests(VxRig rig)
        {
            this.rig = rig;
        }

        static Cause ConnectFails()
        {
            // Assert.Throws fails the test if Connect returns normally or throws another type, so
            // callers only see the cause.
            return Assert.Throws<VXelementsException>(() => ApiManager.Connect()).ExceptionCause;
        }

        [Fact]
        public void Connect_tells_why_it_fails_and_follows_the_scanner_program()
        {
            using (VxClient c = new VxClient())
            {
                // An earlier test may have left the host running; StopHost takes a client because
                // it reads the detach line when the server is attached.
                if (!rig.Host.HasExited) rig.StopHost(c);
            }
            Assert.False(ApiManager.IsConnected);
            Assert.Equal(Cause.NotConnected, Assert.Throws<VXelementsException>(() => ApiManager.VXelements).ExceptionCause);

            // The false argument lets the delete pass when the key is already gone.
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\Zennofen\VXelements", false);
            Assert.Equal(Cause.NotInstalled, ConnectFails());
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\Zennofen\VXelements"))
            {
                // A path to a directory that is not there still counts as not installed.
                key.SetValue("InstallationPath", VxRig.HostDir + "/missing");
            }
            Assert.Equal(Cause.NotInstalled, ConnectFails());
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\Zennofen\VXelements"))
            {
                key.SetValue("InstallationPath", VxRig.HostDir);
            }
            // With a valid path but no running program, the cause changes to NotStarted.
            Assert.Equal(Cause.NotStarted, ConnectFails());
            Assert.False(ApiManager.IsConnected);

            rig.StartHost();
            ApiManager.Connect();
            Assert.True(ApiManager.VXelements.ExecutingApiVersion >= IVXelements.ApiVersion);
            bool gone = false;
            ApiManager.EventHandler handler = () => gone = true;
            ApiManager.Disconnected += handler;
            using (VxClient c = new VxClient())
            {
                rig.StopHost(c);
            }
            // The handler is removed before the asserts, so later tests in the collection do not
            // keep it.
            ApiManager.Disconnected -= handler;
            Assert.True(gone);
            Assert.False(ApiManager.IsConnected);
        }
    }
}
