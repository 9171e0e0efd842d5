/*
 * Stores error ID and message pairs as CSPDFErrInfo objects in insertion order, which callers read
 * back by index below Count and can empty with Clear.
 */
using System;

namespace CSPDFCheckerLibrary2
{
    public class CSPDFErrInfoList
    {
        private System.Collections.ArrayList ErrArrayList;

        public CSPDFErrInfoList()
        {
            ErrArrayList = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Duplicate IDs are not checked, so each call appends a new entry.
        /// </summary>
        public void add(string errId, string errInfo)
        {
            CSPDFErrInfo newEf = new CSPDFErrInfo();
            newEf.ErrID = errId;
            newEf.ErrInfo = errInfo;
            ErrArrayList.Add(newEf);
        }

        public CSPDFErrInfo Get(int index)
        {
            // Only an index past the end yields null; a negative index reaches the ArrayList
            // indexer and throws ArgumentOutOfRangeException.
            if (index >= ErrArrayList.Count)
            {
                return null;
            }
            return (CSPDFErrInfo)ErrArrayList[index];
        }

        public int Count()
        {
            return ErrArrayList.Count;
        }

        public void Clear()
        {
            ErrArrayList.Clear();
        }
    }

}
