<?php // Stand-in for the bundle's site settings template, filled by Setup.
$dsn = '$obvarixdsn$';
?>
