/*
 * Records one CAD file by name and index, together with the names of the reference marks tied to
 * it. The copy constructor clones the name list, so adding to or removing from the copy's list
 * leaves the source list unchanged.
 */
using System;
using System.Collections;
using SylaDor;
using Veltelio.SylaDor.AddIns.RefMarks;
using Veltelio.SylaDor.AddIns.RefMarks.Properties;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
	public class TransformationInfo {

		private string m_sCadFileName;
		public string SCadFileName {
			get {
				return m_sCadFileName;
			}
			set {
				m_sCadFileName = value;
			}
		}

		private int m_nCadFileIndex;
		public int NCadFileIndex {
			get {
				return m_nCadFileIndex;
			}
			set {
				m_nCadFileIndex = value;
			}
		}

		public ArrayList m_RefMarksNames = new ArrayList();
		
		public TransformationInfo(ref string name, int index) {
			m_nCadFileIndex = index;
			m_sCadFileName = name;
		}

		public TransformationInfo(TransformationInfo ti) {
			m_nCadFileIndex = ti.NCadFileIndex;
			m_sCadFileName = ti.SCadFileName;
			m_RefMarksNames = ti.m_RefMarksNames.Clone() as ArrayList;
		}

		public TransformationInfo() {
			m_nCadFileIndex = -1;
			m_sCadFileName = "";
		}

		/// <summary>
		/// Exact, case-sensitive comparison against the stored file name.
		/// </summary>
		public bool IsSameName(ref string name) {
			return m_sCadFileName.Equals(name);
		}
	}
}
