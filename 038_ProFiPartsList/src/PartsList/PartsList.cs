/*
 * Builds a parts list from project positions as two tables: single rows, one per distinct part
 * marking within each position, and sum rows, one per marking across all positions. The
 * constructor turns each position into a display name and fills a per-position working list, which
 * is then appended to the single rows. Only after all positions are in does it group the single
 * rows into sums. A sum row adds up, for each matching single row, its per-position count times
 * the position's count.
 */
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Linq;


namespace ProFi.PartsList.PartsList
{
    class PartsList : IPartsLists
    {
        private List<IPosition> positionList;
        private List<IPartsListSinglePositions> partsListSinglePositionsList = new List<IPartsListSinglePositions>();
        private List<IPartsListSumOfPositions> partsListSumOfPositionsList = new List<IPartsListSumOfPositions>();
        /// <summary>
        /// Working list for the position being added: it is cleared at the start of each
        /// AddPosition and copied into partsListSinglePositionsList at the end, so equal markings
        /// merge only within one position.
        /// </summary>
        private List<IPartsListSinglePositions> currentPositionPartsListSinglePositions = new List<IPartsListSinglePositions>();

        public PartsList(List<IPosition> positions)
        {
            positionList = positions;
            CreateElementList();

        }

        private void CreateElementList()
        {
            string positionName = "";
            // The foreach casts each entry to HDBPosition, so any other IPosition type in the list
            // throws InvalidCastException.
            foreach (HDBPosition pos in positionList)
            {
                var railList = pos.RailList;

                positionName = GetPostionName(pos);
                AddPosition(positionName, pos);                
                
            }
            // Sums are built once here, so positions added later through AddPosition do not reach
            // them.
            CreateSumOfPositions();
        }

        /// <summary>
        /// Example: position "P1" under component "B" under component "A", whose own parent has
        /// empty text, gives "A.B - P1"; a missing or empty-text parent leaves just "P1".
        /// </summary>
        private string GetPostionName(HDBPosition position)
        {
            string returnString = "";
            if (position.Parent == null || position.Parent.Text == "")
            {
                returnString = position.Text;
            }
            else
            {
                returnString = string.Format("{0} - {1}", GetParentName(position.Parent), position.Text);
            }

            return returnString;
        }

        /// <summary>
        /// Climbs the ancestors, joining their texts with dots, and stops at the first ancestor
        /// whose parent has empty text; each ancestor on the way needs a non-null Parent.
        /// </summary>
        private string GetParentName(StructureComponent parent)
        {
            string returnString = "";
            returnString = parent.Text;
            if(parent.Parent.Text != "")
            {
                returnString = string.Format("{0}.{1}", GetParentName(parent.Parent),returnString);
            }
            return returnString;
        }


        /// <summary>
        /// The name is reshaped only when it contains backslashes. For "X\A\B\P1" the first segment
        /// is dropped, the middle ones join as "A.B" and the last follows, giving "A.B - P1". With
        /// one or two segments only the last is kept, so a name without backslashes passes through
        /// unchanged.
        /// </summary>
        public void AddPosition(string position, ProFi.Project.HDBPosition pos)
        {
            var elementList = pos.RailList;
            string[] strList = position.Split('\\');
            position = string.Empty;
            for (int j = 1; j <= strList.Length - 2; j++)
            {
                position += strList[j];
                if (j < strList.Length - 2)
                    position += ".";
            }
            if (strList.Length > 2)
            {
                position += string.Format(" - {0}", strList[strList.Length - 1]);
            }
            else
                position = strList[strList.Length - 1];


            currentPositionPartsListSinglePositions.Clear();
            if(elementList!= null)
            {
                for (int i = 0; i <= elementList.Count - 1; i++)
                {
                    for (int j = 0; j <= elementList[i].Elements.Count - 1; j++)
                    {
                        AddStudRailElement(position, pos.Common.Count, elementList[i].Elements[j]);
                    }
                }
            }
            var elementLatticeGirderList = pos.LatticeGirderList;
            if(elementLatticeGirderList != null)
            {
                // Girders are added in ascending Length order, so new rows for distinct names get
                // ascending numbers in that order.
                var sorted = from n in elementLatticeGirderList orderby n.Length select n;
                foreach (var cL in sorted)
                {
                    AddStudRailElement(position, pos.Common.Count, cL.Name);
                }
            }

            if(pos.StealShearHead != null && pos.StealShearHead.Marking.Length >0)
            {
                string marking = pos.StealShearHead.Marking;


                // A c value below 0.0001 mm appends the localized anti-rust coating text. Coated
                // and uncoated heads with the same marking therefore form separate rows.
                if(pos.StealShearHead.get_c(Linear.mm) < 0.0001)
                {
                    marking = string.Format("{0} {1}", marking, ProFi.PartsList.Properties.Resources.WithAntirustCoating);
                }

                AddStudRailElement(position, pos.Common.Count, marking);
            }


            // Copied only once the position is complete, because the row numbers above were
            // computed from the counts of both lists.
            for (int j = 0; j <= currentPositionPartsListSinglePositions.Count - 1; j++)
                partsListSinglePositionsList.Add(currentPositionPartsListSinglePositions[j]);
                        
        }

        

        /// <summary>
        /// Raises the count of a current-position row with the same description by one. Otherwise
        /// it adds a row with count 1 and the next running number across all positions: for
        /// example, 5 finished rows and 2 current rows give No 8.
        /// </summary>
        private void AddStudRailElement(string position, int positionCount, IStudRailElement element)
        {
            for (int i = 0; i <= currentPositionPartsListSinglePositions.Count - 1; i++)
            {
                if (currentPositionPartsListSinglePositions[i].Description == element.Marking)
                {
                    (currentPositionPartsListSinglePositions[i] as PartsListSinglePositions).Count += 1;
                    return;
                }
            }
            currentPositionPartsListSinglePositions.Add(new PartsListSinglePositions(partsListSinglePositionsList.Count + currentPositionPartsListSinglePositions.Count + 1, position, positionCount, element.Marking));
        }


        /// <summary>
        /// Same merge and numbering as the overload above, keyed on a plain marking string.
        /// </summary>
        private void AddStudRailElement(string position, int positionCount, string elementMarking)
        {
            for (int i = 0; i <= currentPositionPartsListSinglePositions.Count - 1; i++)
            {
                if (currentPositionPartsListSinglePositions[i].Description == elementMarking)
                {
                    (currentPositionPartsListSinglePositions[i] as PartsListSinglePositions).Count += 1;
                    return;
                }
            }
            
            currentPositionPartsListSinglePositions.Add(new PartsListSinglePositions(partsListSinglePositionsList.Count + currentPositionPartsListSinglePositions.Count + 1, position, positionCount, elementMarking));
        }
               

        /// <summary>
        /// Each single row joins the first sum row whose Equals matches its Description and adds
        /// Count times PositionCount. For example, 3 parts in a position used twice plus 4 parts in
        /// a position used once give 10. Sum rows are numbered 1, 2, … by first appearance. Calling
        /// this again adds every single row into the existing sums a second time.
        /// </summary>
        public void CreateSumOfPositions()
        {
            for (int i = 0; i < partsListSinglePositionsList.Count; i++)
            {
                bool needsNewSumRow = true;
                for (int j = 0; j < partsListSumOfPositionsList.Count; j++)
                {
                    if (partsListSumOfPositionsList[j].Equals(partsListSinglePositionsList[i]))
                    {
                        (partsListSumOfPositionsList[j] as PartsListSumOfPositions).Add(partsListSinglePositionsList[i]);
                        needsNewSumRow = false;
                        break;
                    }
                }
                if (needsNewSumRow == true)
                {
                    partsListSumOfPositionsList.Add(new PartsListSumOfPositions(partsListSumOfPositionsList.Count + 1, partsListSinglePositionsList[i]));
                }
            }

        }

        public List<IPartsListSinglePositions> PartsListSinglePositionsList
        {
            get { return partsListSinglePositionsList; }
        }

        public List<IPartsListSumOfPositions> PartsListSumOfPositionsList
        {
            get { return partsListSumOfPositionsList; }
        }


    }


    public class PartsListSinglePositions : IPartsListSinglePositions
    {
        private int _CombinationsPerPosition;
        private string _Description;
        private int _No;
        private string _Position;
        private int _PositionCount;
        public int CombinationsPerPosition
        {
            get { return _CombinationsPerPosition; }
        }
        /// <summary>
        /// Example: 3 parts in a position that occurs 2 times gives 6.
        /// </summary>
        public int CombinationsPerPositionTotal
        {
            get { return _CombinationsPerPosition * PositionCount; }
        }
        public string Description
        {
            get { return _Description; }
        }
        public int No
        {
            get { return _No; }
        }
        public string Position
        {
            get { return _Position; }
        }
        public int PositionCount
        {
            get { return _PositionCount; }
        }

        /// <summary>
        /// Same field as CombinationsPerPosition; PartsList raises it when a marking repeats within
        /// a position, starting from 1.
        /// </summary>
        public int Count
        {
            get { return _CombinationsPerPosition; }
            set { _CombinationsPerPosition = value; }
        }
        public PartsListSinglePositions(int no, string position, int positionCount, string description)
        {
            this._No = no;
            this._Position = position;
            this._CombinationsPerPosition = 1;
            this._Description = description;
            this._PositionCount = positionCount;
        }
    }

    public class PartsListSumOfPositions : IPartsListSumOfPositions
    {
        private int _CombinationsSumTotal;
        private string _Description;
        private int _No;

        public int CombinationsSumTotal
        {
            get { return _CombinationsSumTotal; }
        }
        public string Description
        {
            get { return _Description; }
        }
        public int No
        {
            get { return _No; }
        }
        public PartsListSumOfPositions(int no, IPartsListSinglePositions singlePosition)
        {
            this._No = no;
            this._Description = singlePosition.Description;
            this._CombinationsSumTotal = singlePosition.CombinationsPerPositionTotal;
        }

        public void Add(IPartsListSinglePositions singlePosition)
        {
            _CombinationsSumTotal += singlePosition.CombinationsPerPositionTotal;
        }

        /// <summary>
        /// Compares a sum row with a single row by Description alone, which CreateSumOfPositions
        /// relies on; any other object falls back to reference equality.
        /// </summary>
        public override bool Equals(object obj)
        {
            if(obj is IPartsListSinglePositions)
                return (obj as IPartsListSinglePositions).Description.Equals(_Description);
       
            return base.Equals(obj);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        
    }
    

}
