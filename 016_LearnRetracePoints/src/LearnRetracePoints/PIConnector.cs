/*
 * Connects an add-in to the host application. OnConnect reads the active protocol name and refuses
 * to load unless it contains "RDS" and lacks "GDS"; otherwise it builds a toolbar with one caption
 * button. The button property wires the Click handler whenever it is assigned, so a click opens
 * frmMain modally with the host application handed over. OnDisconnect removes the toolbar again,
 * swallowing delete failures, and clears the host reference. It reads PWI directly, so it relies
 * on OnConnect having set it.
 */
using System;
using System.Runtime.CompilerServices;
using CMMDRIVER3Lib;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PSAddinManager;
using PWICOMMANDBARSLib;
using SylaDor;

namespace LearnRetracePoints
{
    public class PIConnector : IPowerSolutionAddIn
    {
        public Application PWI;

        private int m_cookie;

        public ICMMDriver CMMD3;

        [AccessedThroughProperty("button")]
        private CommandBarButton _button;

        /// <summary>
        /// The setter moves the Click subscription from the old control to the new one, so
        /// assigning null unhooks button_Click and assigning a control hooks it.
        /// </summary>
        private CommandBarButton button
        {
            get
            {
                return _button;
            }
            set
            {
                if (_button != null)
                {
                    _button.Click -= button_Click;
                }

                _button = value;
                if (_button != null)
                {
                    _button.Click += button_Click;
                }
            }
        }

        public PIConnector()
        {
            button = null;
        }

        public bool OnConnect(AddInManager pAddInManager, bool bFirstTime, int cookie)
        {
            PWI = (Application)pAddInManager.Application;
            CMMD3 = (ICMMDriver)PWI.CMMDriver;
            string text = CMMD3.ActiveProtocolManager.ProtocolName;
            bool result;
            // The non-short-circuiting | evaluates both tests. Loading is refused when InStr
            // returns 0 for "RDS" or finds "GDS" anywhere, ignoring case. For example, "RDS-GDS"
            // is refused and "rds probe" is accepted.
            if (Strings.InStr(text, "RDS", CompareMethod.Text) <= 0 | Strings.InStr(text, "GDS", CompareMethod.Text) > 0)
            {
                Interaction.MsgBox("THIS ADD-IN IS FOR USE WITH DorteTor, Brightline and Dravatia PRODUCTS ONLY!", MsgBoxStyle.Exclamation, "Unauthorized!");
                PWI = null;
                CMMD3 = null;
                result = false;
            }
            else
            {
                // The driver is used only for the protocol check, so its reference is cleared
                // before the toolbar is built.
                CMMD3 = null;
                m_cookie = cookie;
                // Reuses a toolbar of this name if the host returns one, and creates it otherwise.
                CommandBar bar = PWI.CommandBars["Learn Retrace Points"];
                if (bar == null)
                {
                    bar = PWI.CommandBars.Add("Learn Retrace Points", 0, 0);
                }

                if (bar.Controls.Count != 0)
                {
                    // Controls are indexed from 1. Deleting from the last index down keeps the
                    // remaining indexes valid as the count shrinks.
                    for (int num = bar.Controls.Count; num >= 1; num += -1)
                    {
                        bar.Controls[num].Delete();
                    }
                }

                // Assigning through the property subscribes button_Click to the new control.
                button = (CommandBarButton)bar.Controls.Add(PWICommandControlType.pwictrlBUTTON);
                button.Tag = "Learn Retrace Points";
                button.Caption = "Learn Retrace Points";
                button.TooltipText = "Runs Learn Retrace Points Add-In";
                button.DescriptionText = "Runs Learn Retrace Points Add-In";
                button.Style = PWICommandBarButtonStyle.pwiButtonCaption;
                button.Visible = true;
                result = true;
            }

            return result;
        }

        public void OnDisconnect(bool bLastTime)
        {
            CommandBar bar = PWI.CommandBars["Learn Retrace Points"];
            if (bar.Controls.Count != 0)
            {
                // Each delete failure is recorded and cleared, so the loop continues to the next
                // control.
                for (int num = bar.Controls.Count; num >= 1; num += -1)
                {
                    try
                    {
                        bar.Controls[num].Delete();
                    }
                    catch (Exception projectError)
                    {
                        ProjectData.SetProjectError(projectError);
                        ProjectData.ClearProjectError();
                    }
                }
            }

            if (bar.Controls.Count != 0)
            {
                bar.Controls[0].Delete();
            }

            // A failure to delete the bar is swallowed, so PWI is still cleared afterwards.
            try
            {
                bar.Delete();
            }
            catch (Exception projectError2)
            {
                ProjectData.SetProjectError(projectError2);
                ProjectData.ClearProjectError();
            }

            PWI = null;
        }

        public void OnResetUserInterface()
        {
        }

        /// <summary>
        /// Opens the main form modally and passes it the host application; bCanceled is left
        /// unchanged.
        /// </summary>
        private void button_Click(CommandBarButton ctrl, ref bool bCanceled)
        {
            new frmMain
            {
                mPWI = this.PWI
            }.ShowDialog();
        }
    }
}
