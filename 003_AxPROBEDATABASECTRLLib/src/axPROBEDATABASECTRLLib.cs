/*
 * Forwards event calls that arrive through the PROBEDATABASECTRLLib event interfaces to the parent
 * object each class was constructed with. Each multicaster implements one event interface and
 * stores its parent. Each of the three handlers shown builds an empty EventArgs and calls the
 * parent's matching Raise method.
 */
namespace AxPROBEDATABASECTRLLib {
    using PROBEDATABASECTRLLib;
    using System.Windows.Forms;
    using System;
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so COM callers reach this
    /// object only through the event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxMachineCtrl2EventMulticaster : PROBEDATABASECTRLLib._IMachineCtrlEvents {
        /// <summary>
        /// Set once in the constructor and used as both target and sender.
        /// </summary>
        private AxMachineCtrl2 parent;
        
        public AxMachineCtrl2EventMulticaster(AxMachineCtrl2 parent) {
            this.parent = parent;
        }
        
        public virtual void OnDisconnectionRequest() {
            System.EventArgs e = new System.EventArgs();
            // The parent, not this multicaster, is passed as sender, so subscribers receive the
            // parent object.
            parent.RaiseOnOnDisconnectionRequest(parent, e);
        }
        
        public virtual void OnLoadedUserProbeDatabase() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnLoadedUserProbeDatabase(parent, e);
        }
    }
    
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxCarriageTabEventMulticaster : PROBEDATABASECTRLLib._ICarriageTabEvents {
        private AxCarriageTab parent;
        
        public AxCarriageTabEventMulticaster(AxCarriageTab parent) {
            this.parent = parent;
        }
    }
    
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxProbeSelectorBarEventMulticaster : PROBEDATABASECTRLLib._IProbeSelectorBarEvents {
        private AxProbeSelectorBar parent;
        
        public AxProbeSelectorBarEventMulticaster(AxProbeSelectorBar parent) {
            this.parent = parent;
        }
        
        public virtual void OnChanged() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnChanged(parent, e);
        }
    }
}
