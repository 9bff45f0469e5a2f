using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace GARRATOR.Base
{
    /// <summary>
    /// A binding list whose modifications can be mirrorred onto another (the bound list).
    /// </summary>
    /// <typeparam name="T">the type of object stored in the lists.</typeparam>
    public class MirroredBindingList<T> : BindingList<T>
    {
        private BindingList<T> m_Mirror;
        private List<ModificationDesc> m_ModificationList;

        /// <summary>
        /// Starts with an empty mirror and no pending modifications.
        /// </summary>
        public MirroredBindingList()
        {
            m_Mirror = new BindingList<T>();
            m_ModificationList = new List<ModificationDesc>();
        }

        /// <summary>
        /// Get the bound mirrored binding list.
        /// </summary>
        public BindingList<T> Mirror
        {
            get { return m_Mirror; }
        }

        /// <summary>
        /// Mirror the modifications done in this instance to the Mirror property. 
        /// The UI aspect of the bound mirroring list should be implemented by
        /// code in the main form.
        /// </summary>
        public void CommitMirrorChanges()
        {
            // When no mirror is bound, nothing is applied and the pending entries are kept rather
            // than discarded.
            if (m_Mirror != null)
                lock (m_ModificationList)
                {
                    // Entries must be replayed in the order they were recorded, because each index
                    // refers to the list as it stood at that change. For example, Insert at 0
                    // followed by Remove at 0 leaves the mirror unchanged, but replaying them in
                    // the other order would remove an existing item first.
                    foreach (ModificationDesc Modification in m_ModificationList)
                        switch (Modification.Type)
                        {
                            // The mirror raises its ListChanged events here while the lock is
                            // held, so any handlers run inside the lock.
                            case ModificationType.Insert: m_Mirror.Insert(Modification.Index, Modification.Item); break;
                            case ModificationType.Remove: m_Mirror.RemoveAt(Modification.Index); break;
                            case ModificationType.Set: m_Mirror[Modification.Index] = Modification.Item; break;
                            case ModificationType.Clear: m_Mirror.Clear(); break;
                            default: break;
                        }
                    // Entries are cleared only after every one has been applied. If the mirror
                    // throws partway through, all entries stay pending, including those already
                    // applied.
                    m_ModificationList.Clear();
                }
        }

        /// <summary>
        /// Remove modifications done in this instance since the last commit to MirrorChanges.
        /// </summary>
        public void RollbackMirrorChanges()
        {
            // This discards only the pending record. This list keeps its own changes, so
            // afterwards the mirror no longer matches it.
            lock (m_ModificationList)
                m_ModificationList.Clear();
        }

        protected override void InsertItem(int index, T item)
        {
            // The base call runs first, so a change is recorded only if the base accepted it. An
            // invalid index throws before anything is logged.
            base.InsertItem(index, item);
            lock (m_ModificationList)
                m_ModificationList.Add(new ModificationDesc() { Type = ModificationType.Insert, Index = index, Item = item });
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            lock (m_ModificationList)
                m_ModificationList.Add(new ModificationDesc() { Type = ModificationType.Remove, Index = index });
        }

        protected override void SetItem(int index, T item)
        {
            base.SetItem(index, item);
            lock (m_ModificationList)
                m_ModificationList.Add(new ModificationDesc() { Type = ModificationType.Set, Index = index, Item = item });
        }

        protected override void ClearItems()
        {
            // A single Clear entry is recorded, not one Remove for each item. Replaying it empties
            // the mirror whatever it then holds.
            base.ClearItems();
            lock (m_ModificationList)
                m_ModificationList.Add(new ModificationDesc() { Type = ModificationType.Clear });
        }

        private enum ModificationType
        {
            Insert,
            Remove,
            Set,
            Clear
        }

        /// <summary>
        /// For Remove and Clear, Item stays at default(T), and for Clear, Index stays at 0. Replay
        /// ignores those fields for these types.
        /// </summary>
        private struct ModificationDesc
        {
            public ModificationType Type;
            public T Item;
            public int Index;
        }
    }
}
