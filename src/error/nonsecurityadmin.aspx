<%@ page language="VB" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <title>Security Administrator Required</title>
</head>
<body>
    <p>This page needs a security administrator with the "PS Browser Extension Settings" permission.</p>
</body>
</html>
