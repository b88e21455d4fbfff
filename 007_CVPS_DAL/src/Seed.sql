-- Settings that point the product at the stand-ins of the services outside it, all on 127.0.0.1 (loaded after
-- Schema.sql): the web application stubs/Services under http://127.0.0.1:8088/stubs/, the hotel PMS interface on
-- port 5005 and the card processors on port 5010 (stubs/Services/Listeners), the SMTP sink on port 2525 (Web.config
-- MailServer/MailPort). The accounts named here are those of stubs/Services/App_Data/accounts.txt.
INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES
    -- DESIGNA car-park gateway
    ('DESIGNAWS', 'http://127.0.0.1:8088/stubs/DESIGNAWS.asmx', -1),
    -- the reservation partners' local relays
    ('arrival_LocalParkWhizWSURL', 'http://127.0.0.1:8088/stubs/ParkWhizWS.asmx', -1),
    ('arrival_LocalSpotHeroWSURL', 'http://127.0.0.1:8088/stubs/SpotHeroWS.asmx', -1),
    ('arrival_LocalParkMobileWSURL', 'http://127.0.0.1:8088/stubs/ParkMobileWS.asmx', -1),
    -- Parkonect (SOAP, and its REST calls under the same URL)
    ('reservation_parkonect_url', 'http://127.0.0.1:8088/stubs/ParkonectWS.asmx', -1),
    ('reservation_parkonect_username', 'valet', -1),
    ('reservation_parkonect_password', 'parkonect-secret', -1),
    ('reservation_parkonect_vendorid', '1', -1),
    ('reservation_parkonect_garageid', '1', -1),
    ('reservation_parkonect_operatorid', 'valet', -1),
    -- Smarking / IntegraPark revenue publishing
    ('smarking_serviceurl', 'http://127.0.0.1:8088/stubs/RevenuePublishingService.asmx', -1),
    ('integrapark_lotserviceid', 'lot-1', -1),
    ('integrapark_lotpassword', 'lot-secret', -1),
    -- RENVIREL transaction publishing
    ('icdataflow_TransactionPublishingService_url', 'http://127.0.0.1:8088/stubs/TransactionPublishingService.asmx', -1),
    ('icdataflow_propertyid', '1', -1),
    -- the central API (user directory, request gateway, SMS, events, reservations, validations: Web.config endpoints)
    ('api_propertyid', '1', -1),
    ('api_username_ticketless', 'valet-api', -1),
    ('api_password_ticketless', 'valet-api-secret', -1),
    ('smsrequests_VirtualNumber', '15550100000', -1),
    -- hotel PMS interface over TCP
    ('hotelinterface_interfaceIPaddress', '127.0.0.1', -1),
    ('hotelinterface_interfaceport', '5005', -1),
    ('hotelinterface_batchmode', 'FALSE', -1),
    -- card processors (the program and company as ElriRia names them; the Shift4 access token is fetched and kept here)
    ('cc_processing_program', 'Shift4P2PE', -1),
    ('cc_processing_company', 'Shift4', -1),
    ('cc_host_ip_address', '127.0.0.1', -1),
    ('cc_port_number', '5010', -1),
    ('cc_merchant_number', '12345', -1),
    ('cc_shift4ClientGUID', 'stand-in-client-guid', -1),
    ('cc_shift4AuthToken', 'stand-in-auth-token', -1),
    ('cc_shift4AccessToken', '', -1),
    ('cc_shift4APISerialNumber', '100', -1),
    ('cc_shift4APIPassword', 'shift4-secret', -1),
    ('cc_PCCUsername', 'valet', -1),
    ('cc_PCCPassword', 'pccharge-secret', -1),
    ('cc_sixcard_validationcode', 'sixcard-secret', -1),
    -- mail: with a login the product sends over STARTTLS with these credentials, which the SMTP sink takes
    ('MailLogin', 'mailer', -1),
    ('MailPassword', 'mail-secret', -1),
    ('MailLogin_Alerts', 'mailer', -1),
    ('MailPassword_Alerts', 'mail-secret', -1);
