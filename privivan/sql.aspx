<%-- Pages reference this page and include it as text; it adds nothing of its own. --%>
