
/*
 * Classifies a message as information, warning, error or question.
 */
namespace CloudAdminAPI.Access
{
    public enum MessageTypes
    {
        Information,
        Warning,
        Error,
        Question
    }
}
