<?php
// ShopConnectOXID: empties the shop's tmp folder (OXID's template and language cache).
// The program uploads this file to <shop root>/allerex/shopconnect/<crypto folder>/ and calls
// it over HTTP; it answers "success" when everything in tmp/ was deleted, otherwise the
// paths that could not be deleted. Files starting with "." directly in tmp/ (e.g. .htaccess)
// stay.

function sco_tmp_leeren($ordner, &$fehler, $oben)
{
    foreach (scandir($ordner) as $name) {
        if ($name === '.' || $name === '..') {
            continue;
        }
        $pfad = $ordner . DIRECTORY_SEPARATOR . $name;
        if (is_dir($pfad) && !is_link($pfad)) {
            sco_tmp_leeren($pfad, $fehler, false);
            if (!@rmdir($pfad)) {
                $fehler[] = $pfad;
            }
        } elseif (!$oben || $name[0] !== '.') {
            if (!@unlink($pfad)) {
                $fehler[] = $pfad;
            }
        }
    }
}

header('Content-Type: text/plain; charset=utf-8');
$tmp = realpath(__DIR__ . '/../../../tmp');
if ($tmp === false || !is_dir($tmp)) {
    echo 'tmp folder not found';
    exit;
}
$fehler = array();
sco_tmp_leeren($tmp, $fehler, true);
echo empty($fehler) ? 'success' : 'not deleted: ' . implode(', ', $fehler);
