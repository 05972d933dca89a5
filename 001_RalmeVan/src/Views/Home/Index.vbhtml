<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>@ViewData("Title")</title>
</head>
<body>
    <h1>@ViewData("Title")</h1>
    <p>The RalmeVan partner API.</p>
</body>
</html>
