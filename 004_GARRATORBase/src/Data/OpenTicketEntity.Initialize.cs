namespace GARRATOR.Base.Data
{
    public partial class OpenTicketEntity
    {
        /// <summary>
        /// The entity's creation hook: a new record has no ticket and no account yet.
        /// </summary>
        private static void InitializeEntity(OpenTicketEntity entity)
        {
            entity._TicketNumber = null;
            entity._AccountID = null;
        }
    }
}
