<?php
// Crest.php: the exported handheld app posts its CREST requests here (action CreateParty or
// ImportData). They are sent on to the CREST client service as SOAP 1.1 calls (WCF basicHttpBinding).
$CrestUrl = 'http://127.0.0.1:8733/CrestClientService';

// Returns array(true, result text) or array(false, error text).
function CallCrest($Operation, $Parameters) {
    global $CrestUrl;
    $Body = '';
    foreach ($Parameters as $Name => $Value) {
        $Body .= '<' . $Name . '>' . htmlspecialchars($Value) . '</' . $Name . '>';
    }
    $Envelope = '<s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/"><s:Body><' . $Operation .
        ' xmlns="http://tempuri.org/">' . $Body . '</' . $Operation . '></s:Body></s:Envelope>';
    $Context = stream_context_create(array('http' => array(
        'method' => 'POST',
        'ignore_errors' => true,
        'header' => "Content-Type: text/xml; charset=utf-8\r\nSOAPAction: \"http://tempuri.org/ICrestClientService/" . $Operation . "\"\r\n",
        'content' => $Envelope)));
    $Reply = @file_get_contents($CrestUrl, false, $Context);
    if ($Reply === false) {
        return array(false, 'The CREST service could not be reached.');
    }
    if (preg_match('/<' . $Operation . 'Result>(.*?)<\/' . $Operation . 'Result>/s', $Reply, $Match)) {
        return array(true, html_entity_decode($Match[1]));
    }
    if (preg_match('/<faultstring[^>]*>(.*?)<\/faultstring>/s', $Reply, $Match)) {
        return array(false, html_entity_decode($Match[1]));
    }
    return array(false, 'The CREST service gave no answer.');
}

$Action = isset($_POST['action']) ? $_POST['action'] : '';
if ($Action == 'CreateParty') {
    // The app takes a reply that is a whole number as the new party code, anything else as an error.
    $Result = CallCrest('CreateParty', array('name' => $_POST['LookupCode'],
        'partyType' => $_POST['PartyType'], 'partyRole' => $_POST['PartyRole']));
    echo $Result[1];
} elseif ($Action == 'ImportData') {
    // The app marks its trips uploaded only when the reply is exactly 'done'.
    $Result = CallCrest('DataImport', array('data' => $_POST['XMLString']));
    if ($Result[0] && $Result[1] == 'true') {
        echo 'done';
    } elseif ($Result[0]) {
        echo 'CREST did not accept the data.';
    } else {
        echo $Result[1];
    }
} else {
    echo 'Unknown action: ' . htmlspecialchars($Action);
}
