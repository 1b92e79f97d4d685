/*
 * Base form whose virtual methods all have empty bodies. A derived form overrides just the update
 * or symbol hooks it uses, and a call to any other hook does nothing. The UpdateWatch overloads
 * accept different shapes of data: single records, field pairs, lists tagged with a fid, or a
 * dictionary of lists.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using FEAPI.Common;

namespace SubscribSymbols.gclass
{
    public class MagicForm : Form
    {
        #region Constructors

        public MagicForm()
        {}
        #endregion

        /// <summary>
        /// IndexMdi overrides this CiRecord overload to refresh its labels.
        /// </summary>
        public virtual void UpdateWatch(CiRecord recAcc)
        {
        }

        public virtual void UpdateWatch(FEAPICiRecord recAcc)
        {
        }

        public virtual void UpdateWatch(ArrayList a_arrList, int Fid)
        { 
        }

        public virtual void UpdateWatch(Dictionary<int, ArrayList> a_arrList)
        { 
        }

        public virtual void UpdateWatch(ArrayList a_arrList, int Fid, ArrayList a_arrList2, int Fid2, CiRecord recAcc)
        { 
        }

        public virtual void UpdateWatch(ArrayList a_arrList, int Fid, ArrayList a_arrList2, int Fid2, FEAPICiRecord recAcc)
        {  
        }

        public virtual void UpdateWatch(Field a_arrList, Field a_arrList2, FEAPICiRecord a_Rec)
        {  
        }

        public virtual void UpdateWatch(ArrayList a_arrList, int Fid, ArrayList a_arrList2, int Fid2)
        { 
        }

        public virtual void AddSelectedSymbols(SelectedSymbol a_SelSymbol)
        { }

        public virtual void AddSymbolsToWatch(List<SelectedSymbol> symbolList, List<int> a_deletedList)
        { }

        public virtual void AddSymbolsToWatch(string symbolName)
        { }

        public virtual void AddSymbolsToWatch(string[] symbolName)
        { }

        public virtual void AddSymbolsToWatch(List<string> symbolList)
        { }
        public virtual void Resubscribe()
        { }

        /// <summary>
        /// IndexMdi's Unsubscribe, spelled with a lower-case s, is a separate method and does not
        /// override this one.
        /// </summary>
        public virtual void UnSubscribe()
        { }

        public virtual void UpdateWatch(Field a_arrList, Field a_arrList2, CiRecord a_Rec)
        { 
        }
    }
}
