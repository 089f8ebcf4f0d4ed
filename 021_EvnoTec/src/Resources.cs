/*
 * Declares an empty static Resources class.
 */
using System.Windows;
using System.Security.Permissions;
using System.Security;

static class Resources
{
}
