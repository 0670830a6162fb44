using System;
using System.Windows.Forms;

using DevComponents.AdvTree;
using DevComponents.DotNetBar;
namespace CloudAdminAPI.Interfaces
{
    /// <summary>
    /// Lets a control start dragging several items at once.
    /// </summary>
    public interface IMultiDragDrop
    {
        /// <summary>
        /// Ziehen der Daten starten
        /// </summary>
        /// <param name="data">Zu ziehende Daten</param>        
        void DoDragDrop(object data);
    }

    /// <summary>
    /// Interface für Nodes im Zielverzeichnis.
    /// </summary>
    public interface IBaseItem
    {
        /// <summary>ID des Items.</summary>
        Guid ItemId { get; }

        /// <summary>ItemId des Elterntyps.</summary>
        Guid ParentItemId { get; }

        /// <summary>
        /// UserId des Users, der bei diesem Objekt der "SecureableItemOwner" war
        /// </summary>
        Guid UserId { get; set; }

        /// <summary>NodeTypeId für zugeordneten Nodetyp, der manuell gewählt werden kann.</summary>
        Guid NodeTypeId { get; }

        /// <summary>ImageId für zugeordnetes Image.</summary>
        Guid ImageId { get; set; }

        /// <summary>Text für Anzeige im Navigationsbaum.</summary>
        string Text { get; set; }

        /// <summary>Kommentar zum Objekt.</summary>
        string Description { get; set; }

        /// <summary>true = Eigenes Item wird sortiert.</summary>
        bool Sort { get; }

        /// <summary>true = Ein Sub-Item soll sortiert werden</summary>
        bool ParentSort { get; }

        /// <summary>Reihenfolge im Baum.</summary>
        int Sequence { get; }

        /// <summary>
        /// Privater Node.
        /// </summary>
        bool Private { get; set; }

        /// <summary>
        /// Id des Items in der Fremddatenbank.
        /// </summary>
        string ExternalId { get; set; }

        /// <summary>
        /// Liefert das Node-Objekt im Tree
        /// </summary>
        /// <returns></returns>
        Node GetAssignedNode();

        /// <summary>
        /// Links the item to its tree node; pairs with GetAssignedNode.
        /// </summary>
        void SetAssignedNode(Node node);
    }
}
