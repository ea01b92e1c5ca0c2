/*
 * Holds two small bookkeeping types for sequence items in the active document. SequenceInfo pairs
 * a group name and an item name with their indices and answers lookups by exact name.
 * WorkingDatums keeps the unique IDs of items and renames or deletes them through the
 * application's active document. It looks up each ID again every time, so IDs whose item can no
 * longer be found are skipped.
 */
using System;
using System.Collections;
using SylaDor;
using pwiCOMGeometry;
using Veltelio.SylaDor.AddIns.RefMarks;
using Veltelio.SylaDor.AddIns.RefMarks.Properties;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
	public class SequenceInfo {

		public string	m_groupName;
		public string	m_itemName;
		public int		m_groupIndex;
		public int		m_itemIndex;

		public SequenceInfo() {
			m_groupName = "";
			m_itemName = "";
			m_groupIndex = -1;
			m_itemIndex = -1; 
		}

		public SequenceInfo(string groupName, string itemName, int groupIndex, int itemIndex) {
			m_groupName = groupName;
			m_itemName = itemName;
			m_groupIndex = groupIndex;
			m_itemIndex = itemIndex;
		}

		/// <summary>
		/// Names are compared ordinally, so case matters; the indices are written to the ref
		/// arguments only on a match and left untouched otherwise.
		/// </summary>
		public bool isItem( ref string groupName, ref string itemName, ref int groupIndex, ref int itemIndex ) {
			bool bIsItem = System.String.CompareOrdinal( groupName, m_groupName ) == 0 && System.String.CompareOrdinal( itemName, m_itemName ) == 0;
			if ( bIsItem ) {
				groupIndex = m_groupIndex;
				itemIndex = m_itemIndex;
			}
			return bIsItem;
		}
	}

	public class WorkingDatums 
	{
		private ArrayList m_aUniqueIDs = new ArrayList();

		public WorkingDatums() {
		}

		public void clearUniqueIDs() {
			m_aUniqueIDs.Clear();
		}

		public void addUniqueID(int nUniqueID) {
			m_aUniqueIDs.Add(nUniqueID);
		}

		public int getCount() {
			return m_aUniqueIDs.Count;
		}

        public void deleteDatums(Application pwiApplication)
        {
            // Deletes in the reverse of the order the IDs were added, then empties the list so the
            // same IDs are not deleted again.
            m_aUniqueIDs.Reverse( );
			foreach (int nUniqueID in m_aUniqueIDs) {
                ISequenceItem item = pwiApplication.ActiveDocument.FindSequenceItemByUniqueID(nUniqueID );
                if (item != null)
                {
                    item.Delete();
                }
			}
			m_aUniqueIDs.Clear();
		}

		public bool IsUniqueID(int nID) {
			// Boxed ints compare by value, so Contains finds an ID added earlier.
			bool bIsUniqueID = m_aUniqueIDs.Contains(nID);
			return bIsUniqueID;
		}

        public bool appendToNames(string szToAppend, Application pwiApplication)
        {
            foreach (int nUniqueID in m_aUniqueIDs)
            {
                ISequenceItem sqiGroup = pwiApplication.ActiveDocument.FindSequenceItemByUniqueID(nUniqueID);
                if (sqiGroup != null)
                {
                    sqiGroup.Name = sqiGroup.Name + szToAppend;
                }
            }
            // Returns true in every case, including an empty list or IDs with no matching item.
            return true;
        }

		public int GetUniqueID(int index) {
			// Unboxes the stored int; an index outside 0 to getCount()-1 throws.
			return (int) m_aUniqueIDs[index];
		}

	}
}
