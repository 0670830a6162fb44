using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Argument of the background delete: the items, the caller's UI culture and the worker that
    /// reports the progress.
    /// </summary>
    public class DeleteItemsData
    {
        public DeleteItemsData(List<Guid> ids, CultureInfo currentCulture, BackgroundWorker bgw)
        {
            Ids = ids;
            CurrentCulture = currentCulture;
            Bgw = bgw;
        }

        public List<Guid> Ids { get; private set; }
        public CultureInfo CurrentCulture { get; private set; }
        public BackgroundWorker Bgw { get; private set; }
    }
}
