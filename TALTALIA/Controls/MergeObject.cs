/*
 * Holds one merge decision: a target requirement, a link, the chosen option and the options
 * offered. No member checks or relates these values, so callers keep them consistent.
 */
using System.Collections.Generic;
using TALTALIA.Objects;

namespace TALTALIA.Controls
{
    public class MergeObject
    {
        #region proprities
        private DetachedReqObject _TargetObject;
        public DetachedReqObject TargetObject
        {
            get { return _TargetObject; }
            set { _TargetObject = value; }
        }

        private DetachedLink _LinkObject;
        public DetachedLink p_LinkObject
        {
            get { return _LinkObject; }
            set { _LinkObject = value; }
        }

        private PossibleChoice _MergeChoice;
        public PossibleChoice MergeChoice
        {
            get { return _MergeChoice; }
            set { _MergeChoice = value; }
        }

        private List<PossibleChoice> _AvailableChoices;
        public List<PossibleChoice> AvailableChoices
        {
            get
            {
                // Created lazily on first read, so callers can add choices without a null check;
                // setting null through the setter is undone by the next read, which yields a fresh
                // empty list.
                if (_AvailableChoices == null)
                {
                    _AvailableChoices = new List<PossibleChoice>();
                }
                return _AvailableChoices;
            }
            set
            {
                _AvailableChoices = value;
            }
        }

        #endregion
    }
}
