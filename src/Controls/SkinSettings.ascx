<%-- Stand-in for the skin settings control of the platform's management application (class Intelledox.Manage.SkinSettings in stubs/Platform). --%>
<%@ Control Inherits="Intelledox.Manage.SkinSettings" %>
<p class="skinsettings">Skin settings are managed by the platform's management application.</p>
