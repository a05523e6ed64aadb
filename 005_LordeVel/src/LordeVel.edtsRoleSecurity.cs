/*
 * Role security settings numbered 2 to 6. Neither 0 nor 1 has a member, so
 * default(edtsRoleSecurity) is an unnamed value.
 */
namespace LordeVel
{
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("DAB142F3-3BB1-11D4-BA35-000064657374")]
    public enum edtsRoleSecurity
    {
        edtsRoleSecurity_AllowUserPreferences = 2,
        edtsRoleSecurity_Toolbars = 3,
        edtsRoleSecurity_GridViews = 4,
        edtsRoleSecurity_Shortcuts = 5,
        edtsRoleSecurity_FolderList = 6,
    }
}
