using System.Collections.Generic;
using System.ComponentModel;

namespace CommonHelper.Helper
{
    /// <summary>
    /// A binding list that a grid can sort by a column, through <see cref="PropertyComparer{T}"/>.
    /// </summary>
    public class SortableBindingList<T> : BindingList<T>
    {
        private bool m_isSorted;
        private PropertyDescriptor m_sortProperty;
        private ListSortDirection m_sortDirection;

        public SortableBindingList(IList<T> list)
            : base(new List<T>(list))
        {
        }

        protected override bool SupportsSortingCore { get { return true; } }
        protected override bool IsSortedCore { get { return m_isSorted; } }
        protected override PropertyDescriptor SortPropertyCore { get { return m_sortProperty; } }
        protected override ListSortDirection SortDirectionCore { get { return m_sortDirection; } }

        protected override void ApplySortCore(PropertyDescriptor property, ListSortDirection direction)
        {
            List<T> items = (List<T>)Items;
            items.Sort(new PropertyComparer<T>(property, direction));
            m_sortProperty = property;
            m_sortDirection = direction;
            m_isSorted = true;
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        protected override void RemoveSortCore()
        {
            m_isSorted = false;
            m_sortProperty = null;
        }
    }
}
