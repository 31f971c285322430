<?php // Stand-in for the bundle's site settings, as Setup writes them.
$dsn = 'mysqli://root:4b1d0c2e9f8a7b6c5d4e3f2a1b0c9d8e@localhost/obvarix100';
?>
