#define DEBUG

using System;
using System.Collections;
using System.Diagnostics;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using System.Threading;
using Microsoft.Win32;
using System.IO;

/// <summary>
/// VXelements API is a set of classes to interact and control VXelements.
/// </summary>
namespace VXelementsApi
{
    /// <summary>
    /// The VXelements exception class.
    /// </summary>
    public class VXelementsException : Exception
    {
        public enum Cause
        {
            NotInstalled = 0,
            NotStarted = 1,
            NotConnected = 2,
            ClientVersionIncompatible = 3
        }

        VXelementsException.Cause mCause;
        String mpMessage;

        /// <summary>
        /// The public constructor. It indicates why the exception occurs.
        /// Four reasons are possible.
        /// 
        /// *NotInstalled*
        /// The installation path is not present in the Windows register
        /// or the VXelementsImplementation could not be found at the indicated path.
        /// 
        /// *NotStarted*
        /// VXelementsApiImplementation process could not be started.  The process
        /// ended before signaling that it was ready.
        /// 
        /// *NotConnected*
        /// The VXelementsApiImplementation is started and connected, however, the
        /// client is not connected.  Make sure to call VXelementsApi.ApiManager.Connect() at least once.
        /// 
        /// *ClientVersionIncompatible*
        /// The client API version is not supported by the running VXelements.
        /// </summary>
        /// <param name="Cause"></param>
        public VXelementsException(VXelementsException.Cause Cause)
            : base()
        {
            mCause = Cause;

            switch (mCause)
            {
                default:
                case VXelementsException.Cause.NotInstalled:
                    {
                        mpMessage = "An installation of VXelements was not found on the computer. VXelements must be installed before it can be used as an external application.";
                        break;
                    }
                case VXelementsException.Cause.NotStarted:
                    {
                        mpMessage = "The API failed to connect to VXelements.";
                        break;
                    }
                case VXelementsException.Cause.NotConnected:
                    {
                        mpMessage = "The API is not connected to VXelements. Make sure to call VXelementsApi.ApiManager.Connect() before accessing VXelements.";
                        break;
                    }
                case VXelementsException.Cause.ClientVersionIncompatible:
                    {
                        mpMessage = "The version of the client API is incompatible with the API version of the running instance of VXelement.";
                        break;
                    }
            }
        }

        /// <summary>
        /// The error message.
        /// </summary>
        public override String Message
        {
            get
            {
                return mpMessage;
            }
        }

        public VXelementsException.Cause ExceptionCause
        {
            get
            {
                return mCause;
            }
        }
    }

    /// <summary>
    /// This class manages the connection between the client and
    /// VXelements.  It lets the user connect to VXelements, as well
    /// as can indicate the state of the connection.
    /// 
    /// To interact with other objects in VXelementsApi, use the
    /// ApiManager.VXelements property.  The return type is an
    /// IVXelements interface object.  From here all other interface 
    /// objects can be accessed.
    /// </summary>
    public class ApiManager
    {
        //*****************************************************************************
        // Member variables
        //*****************************************************************************

        private static String spVxApiProcessName = "VXelementsApiImplementation";
        private static String spVxApiServerExeName = "VXelementsApiImplementation.exe";

        private static IVXelements mpVXelements = null;
        private static IpcChannel mpChannel = null;

        
        //*****************************************************************************
        /// <summary>
        /// Event used to notify the application that VXelements was closed.
        /// In this case, the existing object passed to the client application becomes
        /// invalid, meaning the Connect() must be called again.
        /// 
        /// If the application reconnects to VXelements, the VXelements Object returns a new object.
        /// </summary>
        /// <returns>void</returns>
        //*****************************************************************************
        public delegate void EventHandler();
        public static event EventHandler Disconnected;

        protected static void raise_Disconnected()
        {
            EventHandler NotifyDisconnect = ApiManager.Disconnected;
            if (NotifyDisconnect != null)
            {
                NotifyDisconnect();
            }
        }

        /// <summary>
        /// This static method indicates if VXelements was installed on the machine. This
        /// method accesses values in the register under Software/Zennofen/VXelements/InstallationPath.
        /// It determines if VXelements is installed properly, by looking at the path indicated by
        /// the register to see if the directory exists and if VXelementsApiImplementation.exe
        /// exists in it.
        /// </summary>
        /// <returns>Returns true if VXelements was found at the location indicated by the register.</returns>
        public static bool IsInstalled
        {
            get
            {
                bool Installed = true;

                string VxAppliDir = GetInstallationPath();

                // Look for VXelements installed
                Installed = (VxAppliDir != null) && Installed;

                // Check if the directory still exists (for security if register did not clear)
                Installed = Directory.Exists(VxAppliDir) && Installed;

                // Check if the application exists in the directory
                Installed = File.Exists(VxAppliDir + @"\" + spVxApiServerExeName) && Installed;

                return Installed;
            }
        }

        //*****************************************************************************
        /// <summary>
        /// This method indicates if the client has connected to the installed VXelements.
        /// 
        /// If this returns true, calling all other methods should be valid. However, if
        /// the user closes VXelements, the VXelementsApiImplementation continues to run.  
        /// Calling the other methods will not throw an exception.
        /// 
        /// When the VXelementsApiImplementation process exits, the client state is reset
        /// to disconnected and the Disconnected event is raised; Connect() must then be
        /// called again.
        /// </summary>
        /// <returns>boolean - true when the client and VXelementsApiImplementation are connected.</returns>
        //*****************************************************************************
        public static bool IsConnected
        {
            get
            {
                return (ApiManager.mpVXelements != null);
            }
        }

        //*****************************************************************************
        /// <summary>
        /// Gets a reference to the IVXelements object.  This object can access all of the other 
        /// interface objects for VXelements. 
        /// </summary>
        /// <returns>IVXelements interface object.</returns>
        //*****************************************************************************
        public static IVXelements VXelements
        {
            get
            {
                if (mpVXelements == null)
                {
                    throw new VXelementsException(VXelementsException.Cause.NotConnected);
                }
                return mpVXelements;
            }
        }

        //*****************************************************************************
        /// <summary>
        /// Connects the client to VXelements (VXelementsApiImplementation.exe actually).  
        /// It checks the register to determine the install path, and checks if VXelements
        /// is installed.
        /// 
        /// An exception is thrown if the method fails.  
        /// </summary>
        /// <exception cref="VXelementsException">
        /// The exception indicates why the connection failed. 
        /// </exception>
        //*****************************************************************************
        public static void Connect()
        {
            if (mpVXelements == null)
            {
                if (!IsInstalled)
                {
                    throw new VXelementsException(VXelementsException.Cause.NotInstalled);
                }

                // In any case,if VXelements is running already, an event will let the program
                // know its started, or connect to it if its already running.
                if (Process.GetProcessesByName(spVxApiProcessName).Length == 0)
                {
                    EventWaitHandle ComReadyEvent = new EventWaitHandle(false, EventResetMode.AutoReset, "VXelementsApiClient_WaitHandle");

                    using (ComReadyEvent)
                    {
                        Process.Start(GetInstallationPath() + @"\" + spVxApiServerExeName);

                        if (!ComReadyEvent.WaitOne(1000))
                        {
                            bool Ready = false;

                            // Keep waiting as long as the process is running
                            while (!Ready && Process.GetProcessesByName(spVxApiProcessName).Length != 0)
                            {
                                Ready = ComReadyEvent.WaitOne(1000);
                            }

                            if (!Ready)
                            {
                                throw new VXelementsException(VXelementsException.Cause.NotStarted);
                            }
                        }

                        ComReadyEvent.Close();
                    }
                }

                Process ImplementationProcess = Process.GetProcessesByName(spVxApiProcessName)[0];
                ImplementationProcess.EnableRaisingEvents = true;
                ImplementationProcess.Exited += new System.EventHandler(ImplementationProcess_Exited);

                IDictionary properties = new Hashtable();
                properties["name"] = "ipc";
                properties["portName"] = "VXelementsApiClient" + Process.GetCurrentProcess().Id;

                IClientChannelSinkProvider pIClientSinkProvider = new BinaryClientFormatterSinkProvider();

                BinaryServerFormatterSinkProvider pIServerSinkProvider = new BinaryServerFormatterSinkProvider();
                pIServerSinkProvider.TypeFilterLevel = TypeFilterLevel.Full;

                mpChannel = new IpcChannel(properties, pIClientSinkProvider, pIServerSinkProvider);

                ChannelServices.RegisterChannel(mpChannel, false);
                
                // Version checking
                try
                {
                    mpVXelements = (IVXelements)Activator.GetObject(typeof(IVXelements), "ipc://VXelementsApiChannel/VXelementsObject");

                    if(IVXelements.ApiVersion > mpVXelements.ExecutingApiVersion)
                    {
                        System.Diagnostics.Debug.WriteLine(String.Format("Incompatible API versions detected. Client: {0}, Host: {1}", IVXelements.ApiVersion, mpVXelements.ExecutingApiVersion), "VXelementsApi");
                        ClearConnection();
                        throw new VXelementsException(VXelementsException.Cause.ClientVersionIncompatible);
                    }
                }
                catch(RemotingException)
                {
                    // if the api version method does not exist, it means
                    // an older version of VXelements is running.
                    ClearConnection();
                    throw new VXelementsException(VXelementsException.Cause.ClientVersionIncompatible);
                }
            }
        }

        //*****************************************************************************
        /// <summary>
        /// This method retrieves the install path from the register.
        /// </summary>
        /// <returns>string - the path name.</returns>
        //*****************************************************************************
        private static String GetInstallationPath()
        {
            Microsoft.Win32.RegistryKey pKey;
            String InstallationPath = null;

            // Verify if VXelements installed
            pKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Zennofen\VXelements");
            if (pKey != null)
            {
                try
                {
                    InstallationPath = (String)pKey.GetValue("InstallationPath");
                }
                catch (Exception)
                {
                    InstallationPath = null;
                }
                pKey.Close();
            }

            // If was not found, return null
            return InstallationPath;
        }

        /// <summary>
        /// This method removes all connections to the VXelementsApiImplementation.
        /// </summary>
        private static void ClearConnection()
        {
            mpVXelements = null;

            if (mpChannel != null)
            {
                ChannelServices.UnregisterChannel(mpChannel);
                mpChannel = null;
            }
        }

        private static void ImplementationProcess_Exited(Object sender, EventArgs e)
        {
            mpVXelements = null;

            if (mpChannel != null)
            {
                ChannelServices.UnregisterChannel(mpChannel);
                mpChannel = null;
            }

            EventHandler NotifyDisconnect = ApiManager.Disconnected;
            if (NotifyDisconnect != null)
            {
                NotifyDisconnect();
            }
        }
    }
}
