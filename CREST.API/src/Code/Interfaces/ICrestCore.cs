/*
 * Contract for checking XML text, and a cleartext password against a service-supplied UserDTO.
 */
using CREST.API.CrestRemoteService;

namespace CREST.API.Code.Interfaces
{
    public interface ICrestCore
    {
        bool ValidateXML(string xmlText);

        bool ValidatePassword(string cleartextPassword, UserDTO user);
    }
}
